' Reads tree-ring series from several text formats into one in-memory store: a 1-based sample()
' table of per-sample records whose firstIxOfSample points into shared flat arrays (widthInFile,
' densityInFile, lateWidthInFile and the ring labels). openDecadalFile is the entry point; it
' picks the format from the given type or the file extension and hands Heidelberg, Besancon 1992,
' compact and DendroDB files to their own readers, or else reads decadal/Tucson lines itself. Most
' readers make two passes: the first counts samples and values to size the arrays, and after a
' rewind the second fills them. Callers then select a sample with openSampleName or
' openSampleNumber, which sets currentSampleNumber, and query it through ringsInSample, ringWidth
' and the other accessors. With no sample selected, those accessors fall back to crnSample, the
' single chronology loaded by open_crn_or_rwlCrns_File. Repeated sample names get a sampleOrder so
' that sampleId can return a distinct "name:n".
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Friend Class decadalFile
    ''' <summary>
    ''' openDecadalFile refuses to load unless this already equals the requested name
    ''' (case-insensitive); the other readers set it themselves after a successful load.
    ''' </summary>
    Public Filename As String
    ''' <summary>
    ''' Set after a successful load; the open functions then return True at once unless forceReopen
    ''' is given.
    ''' </summary>
    Private onceLoaded As Boolean = False
    ''' <summary>
    ''' Number of loaded samples; sample() and withDensity() are used at indexes 1..sampleNames, and
    ''' index 0 is left empty.
    ''' </summary>
    Public sampleNames As Integer
    Public decHeader As clsTextBlock
    Public myKeyHolder As clsTextBlockKeys
    ''' <summary>
    ''' Collects the keyed info and comments met while one sample is read; it is encoded into that
    ''' sample's Comment and then cleared before the next sample.
    ''' </summary>
    Public decHdrForSamples As New clsTextBlock(myKeyHolder)

    Private currentSampleNumber As Integer '0 if no current sample is set
    ''' <summary>
    ''' Flat per-ring arrays shared by all samples; ring r of sample k is at index
    ''' sample(k).firstIxOfSample + r - 1. lateWidthInFile is allocated by the decadal reader only
    ''' when late wood was seen.
    ''' </summary>
    Private widthInFile(), lateWidthInFile() As Single
    Private densityInFile() As Integer
    ''' <summary>
    ''' Starts as an empty array and grows only through the labelInfile setter.
    ''' </summary>
    Private _labelInFile(-1) As String

    ''' <summary>
    ''' Per-sample flag telling ringWidth whether densityInFile holds real density values; only the
    ''' Heidelberg reader sets it to True, for chronology data.
    ''' </summary>
    Private withDensity() As Boolean
    Public lateWoodExist As Boolean
    Public ringWidthData As Boolean 'at least one valid width (density, etc, data could exist without width - DendroDb and TS format allows for that)
    Public fType As treelib.fileTypeT = treelib.fileTypeT.NOTYPE
    Public isUsed As Boolean = True
    Public memberPrefix As String = "" 'Used if dendroDB data is used to add a data prefix on sample names (used to make the data filename of the DendroDb data more visible)

    ''' <summary>
    ''' One sample's record. sampleOrder is 0 for a unique name and 1, 2, ... for the members of a
    ''' group sharing a name; firstIxOfSample is the sample's start in the flat arrays.
    ''' </summary>
    Private Structure sampleT
        Dim sampleName As String
        Dim sampleOrder As Integer
        Dim fYear As Integer
        Dim rings As Integer
        Dim firstIxOfSample As Integer
        Dim zeroValues As Integer
        Dim Comment As String
        Dim withLateWood As Boolean
        Dim withRingLabels As Boolean
    End Structure
    Private sample() As sampleT

    ''' <summary>
    ''' 1-based chronology series filled by open_crn_or_rwlCrns_File; the accessors read these when
    ''' currentSampleNumber is 0 or out of range.
    ''' </summary>
    Dim crnW() As Single
    Dim crnDensity() As Integer
    Dim crnSample As sampleT

    ''' <summary>
    ''' usesTabs is set by coreIdFromLine when a tab-separated line is decoded; toldTabsInThisFile
    ''' stops the tab warning from repeating for the same file.
    ''' </summary>
    Dim usesTabs As Boolean = False
    Dim toldTabsInThisFile As String = ""

    Public dendroMembers As Collection 'Of dendroDBMembers

    ''' <summary>
    ''' Highest tree number seen in a DendroDB file; its digit count sets the zero-padded width of
    ''' every member's sortKey.
    ''' </summary>
    Dim maxTreeNumber As Integer = -1
    Dim firstDuplicateLineNumber As Integer = 0
    Dim duplicateLines As Integer = 0

    ''' <summary>
    ''' Sparse label store. Reading past the end or reading an unset slot gives "". Writing ""
    ''' stores nothing and never grows the array; writing past the end grows it to the index plus
    ''' 100, e.g. writing index 5 into an empty array gives 106 slots.
    ''' </summary>
    Private Property labelInfile(ByVal ixInFile As Integer) As String
        Get
            If _labelInFile.Length > ixInFile AndAlso _labelInFile(ixInFile) IsNot Nothing Then Return _labelInFile(ixInFile) Else Return ("")
        End Get
        Set(ByVal value As String)
            If value <> "" Then
                If _labelInFile.Length <= ixInFile Then ReDim Preserve _labelInFile(ixInFile + 100)
                _labelInFile(ixInFile) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Measures only sampleName and ignores any ":n" suffix that sampleId adds; gives 0 when there
    ''' are no samples.
    ''' </summary>
    Function LengthOfLongestSampleId() As Integer
        Dim lng As Integer = 0
        Dim i As Integer
        For i = 1 To sampleNames
            lng = Math.Max(lng, sample(i).sampleName.Length())
        Next
        Return lng
    End Function
    ''' <summary>
    ''' Returns "" for an index outside 1..sampleNames. A name shared by several samples gets its
    ''' order appended, so in a file holding A12 twice the results are "A12:1" and "A12:2".
    ''' </summary>
    Function sampleId(ByVal sampleIx As Integer) As String
        Dim ret As String = ""
        If sampleIx > 0 And sampleIx <= sampleNames Then
            With sample(sampleIx)
                ret = .sampleName
                If .sampleOrder > 0 Then ret = ret & ":" & .sampleOrder
            End With
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Counts the name groups used more than once by counting the samples with sampleOrder 1, which
    ''' the readers give only to the first member of each group. coreNames lists the first 100 such
    ''' names, ten per line, then adds a "there are more" note; numb keeps counting past 100.
    ''' </summary>
    Function ambiguousCoreIdentExist(ByRef coreNames As String, ByRef numb As Integer) As Boolean
        Dim maxSize As Integer = 100

        Dim i As Integer
        Dim sp As String = ""
        Dim c As Integer = 0
        numb = 0
        For i = 1 To sampleNames
            With sample(i)
                If .sampleOrder = 1 Then
                    If numb < maxSize Then
                        If c < 10 Then
                            If c > 0 Then sp = sp & " "
                            sp = sp & .sampleName
                            c = c + 1
                        Else
                            sp = sp & vbCrLf & .sampleName
                            c = 1
                        End If
                    ElseIf numb = maxSize Then
                        sp = sp & vbCrLf & ".... there are more..."
                    End If
                    numb = numb + 1
                End If
            End With
        Next i
        coreNames = sp
        Return numb > 0
    End Function
    ''' <summary>
    ''' Resets the current sample first, so a failed lookup leaves none selected. An exact name
    ''' match selects the first sample with that name. Otherwise the text after the last ':' is
    ''' taken as an order, so "P1:2" selects the second sample named P1 and "P1:0" or "P1:1" the
    ''' first. An empty name means the first sample; with no samples loaded the error handler makes
    ''' the result False.
    ''' </summary>
    Function openSampleName(ByVal name As String, ByRef ret_realName As String, ByRef ret_WithLatewood As Boolean, ByRef ret_Comment As String) As Boolean

        Dim founds As Integer
        Dim foundIx As Integer
        On Error GoTo err_
        currentSampleNumber = 0
        If name = "" Then
            name = sample(1).sampleName
        End If
        Dim order As Integer
        Dim new_name As String, new_order As String
        Dim ix As Integer
        Dim i As Integer
        For i = 1 To sampleNames
            If sample(i).sampleName = name Then
                founds = founds + 1
                If founds = 1 Then foundIx = i
            End If
        Next
        If founds = 0 Then
            ix = VB.Len(name)
            ' Only reached when no sample carries the full text as its name, so a real name that
            ' contains ':' still matches exactly.
            If scanback(name, ix, ":"c) Then
                new_name = Mid(name, 1, ix - 1)
                new_order = Mid(name, ix + 1)
                If VB.Len(new_order) > 0 AndAlso isDigits(new_order) Then
                    order = CInt(new_order)
                    founds = 0
                    For i = 1 To sampleNames
                        If sample(i).sampleName = new_name Then
                            founds = founds + 1
                            If (order <= 1) Or (order = founds) Then
                                ret_WithLatewood = sample(i).withLateWood
                                foundIx = i
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If
        End If

        ' foundIx stays 0 unless a match was found, so any nonzero value counts as success here.
        If foundIx Then
            currentSampleNumber = foundIx
            ' Gives back the canonical id, including the ":n" suffix when the name is shared,
            ' whatever form the caller passed in.
            ret_realName = sampleId(currentSampleNumber)
            ret_Comment = sample(foundIx).Comment
            ret_WithLatewood = sample(foundIx).withLateWood
            openSampleName = True
        End If
err_:
    End Function

    ''' <summary>
    ''' Selects by position with no name lookup; an out-of-range number returns False and keeps the
    ''' previous selection.
    ''' </summary>
    Function openSampleNumber(ByRef number As Integer) As Boolean
        If number > 0 And number <= sampleNames Then currentSampleNumber = number : Return True
        Return False
    End Function

    ''' <summary>
    ''' Like the other accessors below, this reads the selected sample and falls back to the
    ''' chronology in crnSample when none is selected.
    ''' </summary>
    Function ringsInSample() As Integer
        If currentSampleNumber > 0 And currentSampleNumber <= sampleNames Then
            Return (sample(currentSampleNumber).rings)
        Else
            Return (crnSample.rings)
        End If
    End Function

    Function firstYearInSample() As Integer
        If currentSampleNumber > 0 And currentSampleNumber <= sampleNames Then
            Return (sample(currentSampleNumber).fYear)
        Else
            Return (crnSample.fYear)
        End If
    End Function

    ''' <summary>
    ''' Inclusive last year, e.g. fYear 1650 with 120 rings gives 1769.
    ''' </summary>
    Function lastYearInSample() As Integer
        If currentSampleNumber > 0 And currentSampleNumber <= sampleNames Then
            With sample(currentSampleNumber)
                Return (.fYear + .rings - 1)
            End With
        Else
            With crnSample
                Return (.fYear + .rings - 1)
            End With
        End If
    End Function

    Function IdInSample() As String
        If currentSampleNumber > 0 And currentSampleNumber <= sampleNames Then
            Return (sampleId(currentSampleNumber))
        Else
            Return ("")
        End If
    End Function

    Function zeroValues() As Integer
        If currentSampleNumber > 0 And currentSampleNumber <= sampleNames Then
            Return (sample(currentSampleNumber).zeroValues)
        Else
            Return (crnSample.zeroValues)
        End If
    End Function

    Function commentInSample() As String
        If currentSampleNumber > 0 And currentSampleNumber <= sampleNames Then
            Return (sample(currentSampleNumber).Comment)
        Else
            Return ("")
        End If
    End Function

    ''' <summary>
    ''' ringInSample is 1-based within the selected sample and is mapped to the flat arrays through
    ''' firstIxOfSample. Width and density come back as 0 for a ring outside the sample. The
    ''' chronology branch sets only width and density and leaves the late-wood, flag and comment
    ''' outputs unchanged.
    ''' </summary>
    Function ringWidth(ByVal ringInSample As Integer, ByRef ret_LateWoodProportion As Single, ByRef ringDensity As Integer, ByRef hasDensity As Boolean, ByRef ringComment As String) As Single
        Dim ix As Integer
        On Error GoTo err_
        ringDensity = 0
        If currentSampleNumber > 0 And currentSampleNumber <= sampleNames Then
            hasDensity = withDensity(currentSampleNumber)
            ' Density defaults to 1 once a sample is selected, and is then overwritten from
            ' densityInFile when the ring is in range.
            ringDensity = 1
            With sample(currentSampleNumber)
                If ringInSample > 0 And ringInSample <= .rings Then
                    ix = .firstIxOfSample + ringInSample - 1
                    ringWidth = widthInFile(ix)
                    ringDensity = densityInFile(ix)
                    If .withLateWood Then
                        ret_LateWoodProportion = lateWidthInFile(ix)
                    Else
                        ret_LateWoodProportion = 0
                    End If
                    ringComment = labelInfile(ix)

                End If
            End With
        ElseIf ringInSample > 0 And ringInSample <= crnSample.rings Then
            With crnSample
                ringWidth = crnW(ringInSample)
                ringDensity = crnDensity(ringInSample)
            End With
        End If
err_:
    End Function

    Private Function coreIdFromLine(ByVal sxx As String, ByRef coreId As String, ByRef fYear As Integer, ByRef years As Integer, ByRef ringdata() As Integer, ByRef lastRecord As Boolean, ByRef fSQFILE As sqinFile, ByVal emergencyRead As Boolean, ByVal yearsInSample As Integer, ByRef ignoreLine As Boolean, ByRef spaceInCoreId As Boolean) As Boolean
        'Returns True if the line holds a core identity and a year and either ends the core
        ' or has nothing after its values. Then coreId, fYear and years are set.
        'Returns False if the line cannot be decoded as a valid line (also for an empty line).
        'On emergencyRead the line is split into words, a guess for files not in the proper format.
        Dim cId As String
        Dim sy As String
        Dim Esc14 As Boolean
        Dim i As Integer
        Dim wi As Integer
        Dim shiftIx As Integer
        Dim sx As String
        Dim year14 As String
        Dim ymat(9) As String
        Dim myTab As Char = Chr(9)
        Dim hasTabs As Boolean = False
        Dim s As String
        Dim y As Boolean
        On Error GoTo err_

        ignoreLine = False
        s = sxx
        'remove comments ignore text after #
        Dim is69 As Integer = 70
        scanto(s, is69, "#"c)
        If Mid(s, is69, 1) = "#" Then s = Mid(s, 1, is69 - 1) 'Remove comments
        s = Mid(s, 1, 72)

        lastRecord = False
        years = 0

        If Trim(s) = "" Then Exit Function
        cId = ""
        sy = ""
        Dim l As Integer

        If Not emergencyRead Then
            ' Fixed-column layout. getword leaves l after the year word, so a year that runs past
            ' column 13 means the line is not in this layout.
            cId = Trim(Mid(s, 1, 8))
            If InStr(s, myTab) = 0 Then
                l = 9
                sy = Mathlib.getword(s, l)
                If l > 13 Then Exit Function
                ' A four-digit year with a '-' in column 8 is a negative year written into the id
                ' area. It is then read from columns 8 to 12, the id shrinks to 7 columns, and
                ' Esc14 records this for the final id.
                If Len(sy) = 4 And Mid(sy, 1, 1) <> "-" Then
                    If Mid(s, 8, 1) = "-" Then
                        sy = Mid(s, 8, 5)
                        cId = Trim(Mid(s, 1, 7))
                        Esc14 = True
                    End If
                End If
                ' The ten values are read as fixed 6-column fields whatever their contents; they
                ' are checked further below.
                l = 13
                For i = 0 To 9
                    year14 = Trim(Mid(s, l, 6))
                    l = l + 6
                    ymat(i) = year14
                Next i
                If cId = "" Then Exit Function
                ' Reported to the caller, because an id holding spaces can break the column layout
                ' and later leads to an emergency-read offer.
                If Replace(cId, " ", "").Length() <> cId.Length() Then spaceInCoreId = True
            Else
                'The decadal file is tab separated - as is not acceptable
                l = 1
                ' With tabs the columns cannot be trusted, so the id, year and up to ten values
                ' are taken as words in order.
                cId = Mathlib.getword(s, l)
                sy = Mathlib.getword(s, l)
                For i = 0 To 9
                    year14 = Mathlib.getword(s, l)
                    ymat(i) = year14
                Next i
                hasTabs = True
            End If
        Else
            'The decadal file is incorrect and has to be read carefully
            Dim myWord As String
            Replace(s, myTab, " ")
            ' Emergency read: up to 12 words are taken as the id, the year and ten values,
            ' regardless of columns.
            Dim z(11) As String
            l = 1
            Dim nWord As Integer = 0
            For i = 0 To 11
                If l > s.Length Then Exit For
                myWord = Mathlib.getword(s, l)
                If myWord <> "" Then z(i) = myWord : nWord = nWord + 1
            Next i
            If nWord > 12 Then Return (False)
            cId = z(0)
            sy = z(1)
            For i = 0 To 9
                year14 = z(i + 2)
                ymat(i) = year14
            Next i
        End If
        y = False
        ' A leading '-' is removed before the digit check and put back afterwards, so "-123" gives
        ' year -123 and "12a" rejects the line.
        If Mid(sy, 1, 1) = "-" Then sy = Mid(sy, 2) : y = True
        If Not isDigits(sy) Then Return False
        fYear = CInt(sy)
        If y Then fYear = -fYear
        Dim tempFYear As Integer
        tempFYear = fYear
        ' The -9999 shift applies only on the first line of a sample (yearsInSample = 0). For
        ' example, year 1700 followed by "-9999 123 140" becomes year 1701 with values 123 and
        ' 140; any later -9999 on that line becomes 0.
        For i = 0 To 9
            'A line may have -9999 (no data at all!) as values after its year field
            If yearsInSample = 0 And ymat(i) = "-9999" Then 'it is a bad line
                For shiftIx = i To 8
                    ymat(shiftIx) = ymat(shiftIx + 1)
                    If ymat(shiftIx) = "-9999" Then ymat(shiftIx) = "0"
                Next shiftIx
                ymat(9) = ""
                fYear = fYear + 1
                If ymat(0) = "" Then
                    ignoreLine = True
                    Return False
                End If
            End If
        Next i
        ' wi counts the accepted values and indexes ringdata from 1. An empty or "." field after
        ' the first one ends the line.
        For i = 0 To 9
            sx = ymat(i)
            If (sx = "" Or sx = ".") And i > 0 Then Exit For
            If wi = 0 And sx = "9990" Then
                '9990 indicates a core which has ended exactly at the turn of the year
                'before the line which can continue in another sqinFile
            ElseIf Not aNumber(sx) Then
                'catch the 1 in  16071917288611651 3   thus discard for errors
                Return False
            Else
                wi = wi + 1
                'Values -999, -99, -9 and -0 are read as "0"
                If interpretAsZeroRing(ymat(i)) Then ymat(i) = "0"
                ' The stored value keeps its raw units; openDecadalFile divides by 100 or 1000
                ' once it knows the sample's end marker.
                ringdata(wi) = CInt(CVal(ymat(i)))
                ' The end marker itself is stored and counted in wi; openDecadalFile later drops
                ' it from the ring count.
                If ymat(i) = "-9999" Or ymat(i) = "9990" Then lastRecord = True : Exit For
                ' 999 is given only to mark that the core has ended
                ' Check for End of file or file's last line:
                If ymat(i) = "999" Then
                    ' A 999 that is followed on the same line by a blank, "." or "0" ends the
                    ' sample. Any other value after it makes the 999 an ordinary width, and
                    ' control jumps to the value check.
                    If i < 9 Then
                        If Not (ymat(i + 1) = "" Or ymat(i + 1) = "." Or ymat(i + 1) = "0") Then GoTo umr
                        lastRecord = True
                        Exit For
                    End If
                    ' A 999 in the tenth column cannot be judged from this line alone, so the next
                    ' data line decides whether it ends the sample.
                    If isLastRecord(Trim(Mid(s, 1, 8)), tempFYear, fSQFILE) Then
                        lastRecord = True
                        Exit For
                    End If
                End If
umr:
                ' By this point -999 and other negative codes have been turned into "0", so
                ' anything that does not start with a digit rejects the whole line.
                If ymat(i) <> "-999" _
                        AndAlso Not acceptableRWLValue(ymat(i)) _
                        AndAlso ymat(i) <> "-0" Then
                    Return False
                End If
                ' Stops at the decade boundary. For a line starting at 1647 the values are for
                ' 1647, 1648 and 1649, and 1649 + 1 = 1650 is a multiple of 10, so the line holds
                ' three values.
                If (tempFYear + 1) \ 10 * 10 = tempFYear + 1 Then Exit For
                tempFYear = tempFYear + 1
            End If
        Next i
        ' On the fixed-column path l has already moved past column 72 of the capped line, so this
        ' test can only fail for tab-separated or emergency-read lines with extra words.
        If lastRecord Or isWhiteSpace(Mid(s, l)) Then
            coreIdFromLine = True
            If Esc14 Then
                sx = Trim(Mid(cId, 1, 7))
                coreId = sx
            Else
                sx = Trim(cId)
                coreId = sx
            End If
            ' years includes an end marker read on this line.
            years = wi
        End If
        If hasTabs Then usesTabs = True
err_:
    End Function
    ''' <summary>
    ''' "-999" and "0" are zero rings and "-9999" is left alone because it ends a sample. Any other
    ''' '-' followed by digits, such as "-9", "-99" or "-0", is also a zero ring; all else returns
    ''' False.
    ''' </summary>
    Private Function interpretAsZeroRing(ByVal w As String) As Boolean
        If w = "-999" Or w = "0" Then Return True
        If w = "-9999" Then Return False
        ' Replace end -9, -99 -999 with 0
        If w <> "" AndAlso w.Length() > 1 AndAlso Mid(w, 1, 1) = "-" Then
            If isDigits(Mid(w, 2)) Then Return True
        End If
    End Function
    ''' <summary>
    ''' Accepts plain digits or a number that starts with a digit, so "0.25" passes but ".25" and
    ''' "-5" do not.
    ''' </summary>
    Private Function acceptableRWLValue(ByVal s As String) As Boolean
        If isDigits(s) Then Return True
        If isIntOrFloat(s) AndAlso isDigit(Mid(s, 1, 1)) Then Return True
    End Function
    ''' <summary>
    ''' Decides whether a 999 in the last column ends the core. It does unless the next data line
    ''' has the same id in columns 1-8 and starts at the following year. For example, after a value
    ''' for 1899 a next line for the same id starting "1900" returns False, so the 999 counts as a
    ''' width. The year word is searched for from column 8, or from column 7 when the year is not
    ''' above zero.
    ''' </summary>
    Private Function isLastRecord(ByVal coreId As String, ByVal yearOfLastValue As Integer, ByVal f As sqinFile) As Boolean
        Dim s As String
        s = f.peekNextDataLine
        If s = "" Then Return True
        If Trim(Mid(s, 1, 8)) <> coreId Then Return True
        Dim iy As Integer = 0
        Dim ys As String
        If yearOfLastValue > 0 Then iy = 8 Else iy = 7
        ys = getword(s, iy)
        If (yearOfLastValue + 1).ToString = ys Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Dispatches to the format readers, or reads a decadal/Tucson file in two passes. The first
    ''' pass validates the lines, checks continuity and counts samples and values; the second stores
    ''' widths, late wood and per-sample comments. Errors offer one retry in emergency mode, which
    ''' splits lines into words instead of columns.
    ''' </summary>
    Public Function openDecadalFile(ByRef openFilename As String, ByVal fftype As treelib.fileTypeT, ByVal forceReopen As Boolean, ByVal myCollection As dendroCollection, ByRef wasCancelled As Boolean) As Boolean
        Dim s As String

        Dim Emergency As Boolean
        Dim normyear As Boolean
        Dim coreIdentityFound As Boolean
        Dim valueFound As Boolean
        Dim spaceInCoreId As Boolean
        Dim couldNotOpen As Boolean
        Dim i As Integer, II As Integer
        Dim j As MsgBoxResult
        Dim fytmp As Integer
        Dim rf As Integer
        Dim xniveau As Integer
        Dim currentFirstYear As Integer
        Dim firstSampleYear As Integer
        Dim diffYears As Integer
        Dim y13 As Integer
        On Error GoTo ende
        Dim S13 As String = ""
        Dim Sx13 As String = ""
        Dim FFanno13 As New sqinFile
        Dim ringdata(10) As Integer
        Dim lateData(10) As Integer
        Dim errorText As String = ""
        Dim hasInvalidLines As Boolean = False
        Dim firstInvalidLn As Integer = 0
        Dim lastInvalidLn As Integer = 0
        Dim Forseta13tokst As Boolean
        Dim l13 As Integer
        Dim firstYear As Integer
        Dim l13rings As Integer
        Dim totLines As Integer
        Dim totTreeSampleRings As Integer
        Dim firstsamYear As Boolean
        Static onlyOnce As Boolean

        fType = fftype
        usesTabs = False

        ' For .RWC files a late-wood band may follow the decadal data after a '#' on the same
        ' line.
        Dim lateWoodAlwaysWithinTheFile As Boolean = UCase(Mid(openFilename, Len(openFilename) - 3)) = ".RWC"

        currentSampleNumber = 0
        lateWoodExist = False
        decHeader = Nothing

        ' The instance is bound to one file, and Filename must be set to that file before this is
        ' called.
        If UCase(Filename) <> UCase(openFilename) Then
            MsgBox("Error in read decadalFile: Trying to open " & openFilename & " with a decadalfile already containing " & Filename)
            Return (False)
        End If

        syrenia_DoEvents(0)

        If onceLoaded And Not forceReopen Then Return True
        ringWidthData = True
        Dim extension As String = UCase(Mathlib.fileNameExtension(openFilename))
        ' Extensions are used only when no type is given; an unrecognised extension leaves NOTYPE
        ' and falls through to the decadal reader below.
        If fftype = fileTypeT.NOTYPE Then
            If extension = ".FH" Then
                fType = fileTypeT.HEIDELBERG
            ElseIf extension = ".TXT" Then
                fType = fileTypeT.BESANCON1992
            ElseIf extension = ".DAT" Or extension = ".DATC" Then 'Tucson is also used for compact format!
                fType = fileTypeT.COMPACTFORMAT
            ElseIf extension = ".RWL" Or extension = ".DEC" Then
                fType = fileTypeT.rwlType
            End If
        Else
            fType = fftype
        End If
        If fType = fileTypeT.HEIDELBERG Then
            Return openHeidelbergFile(openFilename, forceReopen)
        End If

        If fType = fileTypeT.BESANCON1992 Then
            Return openBesancon1992FormatFile(openFilename, forceReopen, myCollection)
        ElseIf fType = fileTypeT.COMPACTFORMAT Then
            openDecadalFile = openCompactFormatFile(openFilename, forceReopen)
            fType = fileTypeT.COMPACTFORMAT
            Exit Function
        ElseIf fType = fileTypeT.DENDRODB Then
            Return openDendroDBFile(openFilename, forceReopen, wasCancelled)
        End If
        Emergency = False
        spaceInCoreId = False
        Forseta13tokst = False
' Retry point for the emergency read; every counter and the header are reset before the file is
' reopened.
nyrTilraun:
        spaceInCoreId = False
        Sx13 = ""
        totLines = 0
        If Not FFanno13.fopen(openFilename, True) Then
            MsgBox("Could not open " & openFilename)
            couldNotOpen = True
            GoTo ende
        End If
        sampleNames = 0
        firstsamYear = True
        l13 = 0
        l13rings = 0
        totTreeSampleRings = 0
        firstYear = 0
        diffYears = 0
        decHeader = New clsTextBlock(myKeyHolder)

        While Not FFanno13.eofSQ
            s = FFanno13.readLine
            l13rings += 1

            Dim is69 As Integer = 1

            ' Finds the '#' before column 70 that separates the decadal data from the late-wood
            ' band. The position left in is69 sets both where the data part is cut and where the
            ' late-wood field starts.
            Do While is69 < 70 And is69 < Len(s)
                scanto(s, is69, "#"c)
                is69 += 1
            Loop
            Dim decadalYearData As String = ""
            Dim lateWoodField As String
            If is69 > 2 Then decadalYearData = Mid(s, 1, is69 - 2)
            lateWoodField = scanto(s, is69, "#"c) : is69 += 1

            ' The running ring count is passed as yearsInSample, so coreIdFromLine applies its
            ' -9999 shift only to the first line of each sample.
            If coreIdFromLine(decadalYearData, Sx13, firstYear, y13, ringdata, normyear, FFanno13, Emergency, totTreeSampleRings, Forseta13tokst, spaceInCoreId) Then
                ' Skipped lines are reported as one range as soon as a decodable line follows
                ' them.
                If hasInvalidLines Then
                    Dim mymsg As String = "Skipped line"
                    If lastInvalidLn = firstInvalidLn Then
                        mymsg = mymsg & " number: " & firstInvalidLn.ToString()
                    Else
                        mymsg = mymsg & " numbers: " & firstInvalidLn.ToString() & " - " & lastInvalidLn.ToString()
                    End If
                    MsgBox(mymsg)
                    hasInvalidLines = False
                End If

                Sx13 = Trim(Sx13)
                ' Spaces inside an id become underscores, e.g. "AB 12" becomes "AB_12", so both
                ' passes and later lookups see the same name.
                Sx13 = Replace(Sx13, " ", "_")

                firstsamYear = False
                ' Continuation lines must keep the same id and start at the expected year. For
                ' example, a sample starting at 1647 with 3 values expects its next line to start
                ' at 1647 + 3 = 1650.
                If totTreeSampleRings > 0 Then
                    If S13 <> Sx13 Then
                        MsgBox(openFilename & ":" & vbCrLf & "Bad decadal format (sample identity change " & S13 & "->" & Sx13 & " without end of sample marker) at line " & l13rings)
                        Return (False)
                    End If
                    'We assume that all the melted cores are identical -
                    'if not select better files or edit the files manually
                    If firstYear <> diffYears Then
                        errorText = ("Bad decadal format (jump in years) in file " & openFilename & vbCrLf & "at line " & l13rings & " CoreId: " & Sx13 & " Expected year: " & diffYears & "  Found year: " & firstYear)
                        ' Outside emergency mode a year jump goes to the shared error exit, which
                        ' offers the emergency retry.
                        If Not Emergency Then GoTo ende
                        MsgBox(errorText)
                        Return (False)
                    End If
                End If
                If lateWoodAlwaysWithinTheFile And Not lateWoodExist Then
                    If isDigit(Trim(lateWoodField)) Then lateWoodExist = True 'Belarus RWC format introduced a band after data to make sure that the data is not spread on more than one line
                End If

                ' Counts every value, end markers included, so the second pass has a slot for each
                ' value it stores.
                totLines = totLines + y13
                If y13 > 0 And totTreeSampleRings = 0 Then
                    firstSampleYear = firstYear
                    S13 = Sx13
                End If

                totTreeSampleRings = totTreeSampleRings + y13
                ' normyear is the lastRecord flag from coreIdFromLine, so it closes the sample and
                ' resets the running ring count.
                If normyear Then
                    sampleNames = sampleNames + 1
                    totTreeSampleRings = 0
                Else
                    diffYears = firstSampleYear + totTreeSampleRings
                End If
            ElseIf Not Forseta13tokst Then
                Dim intiDygd As Boolean
                intiDygd = False
                If firstsamYear Then
                    If l13 < 300 Then
                        l13 += 1
                        decHeader.takeCareOfRWLComment(s, l13)
                    ElseIf Not onlyOnce Then
                        MsgBox("Not more than 400 comment headerlines handled." & vbCrLf & "This message will not be shown again.")
                        onlyOnce = True
                    End If
                ElseIf s <> "" And Mid(s, 9, 4) <> "####" Then '_ #### on lines marks the ending of a sample
                    If Not hasInvalidLines Then
                        Dim Ignore As Integer = 2
                        ' MsgBoxResult.Cancel has the value 2, so Cancel takes the error exit and
                        ' Ok marks the start of an invalid-line range.
                        If Ignore = MsgBox(openFilename & ":" & vbCrLf & "Could not decode line " & l13rings & vbCrLf & s & vbCrLf & "Ignore?", MsgBoxStyle.OkCancel) Then GoTo ende
                        hasInvalidLines = True : firstInvalidLn = l13rings : lastInvalidLn = l13rings
                    Else
                        lastInvalidLn = l13rings
                    End If
                End If
            End If

        End While
        ' A last sample with no end marker still counts as a sample.
        If totTreeSampleRings > 0 Then sampleNames = sampleNames + 1
        If sampleNames = 0 Then
            ' An empty file with no spaces in its ids returns False without a message; spaces in
            ' ids go on to the error exit and its emergency-read offer.
            If Not spaceInCoreId Then
                Exit Function
            End If
        Else
            ' Arrays are sized from the first-pass counts; the second pass fills the width slots
            ' from index 1.
            ReDim sample(sampleNames)
            ReDim withDensity(sampleNames)
            ReDim widthInFile(totLines)
            If lateWoodExist Then ReDim lateWidthInFile(totLines)
            ReDim densityInFile(totLines)

            FFanno13.Rewind()

            S13 = ""
            totTreeSampleRings = 0
            fytmp = 0
            coreIdentityFound = True
            currentFirstYear = 1
            firstsamYear = True

            While Not FFanno13.eofSQ
                s = FFanno13.readLine
                Dim is33 As Integer = 1

                Do While is33 < 70 And is33 < Len(s)
                    scanto(s, is33, "#"c)
                    is33 = is33 + 1
                Loop
                Dim w13string As String = ""
                Dim LateWood As String

                If is33 > 2 Then w13string = Mid(s, 1, is33 - 2)
                LateWood = scanto(s, is33, "#"c) : is33 = is33 + 1
                LateWood = Trim(LateWood)
                If coreIdFromLine(w13string, Sx13, firstYear, y13, ringdata, normyear, FFanno13, Emergency, totTreeSampleRings, Forseta13tokst, spaceInCoreId) Then

                    firstsamYear = False
                    xniveau = 1
                    ' A new sample starts on the first line after an end marker. The comments
                    ' collected for the previous sample are encoded into its Comment before the
                    ' next record is opened.
                    If coreIdentityFound Then
                        If fytmp > 0 Then sample(fytmp).Comment = decHdrForSamples.encodeAsKeyedInfo(True) : decHdrForSamples.clearPropertyvalues()
                        fytmp = fytmp + 1
                        totTreeSampleRings = 0
                        sample(fytmp).sampleName = Sx13
                        valueFound = False
                        coreIdentityFound = False
                    End If

                    ' Leading 9999 values are skipped, and each one advances the start year. fYear
                    ' and firstIxOfSample are set at the first other value, which may be on a
                    ' later line.
                    If Not valueFound Then
                        Do While Not valueFound And xniveau <= y13
                            If ringdata(xniveau) <> 9999 Then
                                valueFound = True
                                sample(fytmp).fYear = firstYear
                                sample(fytmp).firstIxOfSample = currentFirstYear
                            Else
                                xniveau = xniveau + 1
                                firstYear = firstYear + 1
                            End If
                        Loop
                    End If

                    rf = 0
                    ' Up to ten late-wood integers are unpacked; the i-th one pairs with the i-th
                    ' value of the line and is stored in thousandths.
                    If lateWoodExist And Not (LateWood = "") Then
                        rf = unpackLateWoodData(LateWood, lateData)
                        If rf > 0 Then sample(fytmp).withLateWood = True
                    End If
                    For i = xniveau To y13

                        widthInFile(currentFirstYear) = ringdata(i)
                        ' Provisional density; it is reset when the sample is closed, according to
                        ' whether the width is zero.
                        densityInFile(currentFirstYear) = 1
                        If i <= rf Then lateWidthInFile(currentFirstYear) = lateData(i) / 1000
                        currentFirstYear = currentFirstYear + 1

                    Next i
                    ' Adds the values stored from this line. On the closing line the end marker is
                    ' taken off, and trailing 9999 values are removed by walking back from the
                    ' slot before the marker.
                    totTreeSampleRings = totTreeSampleRings + y13 - xniveau + 1
                    If normyear Then
                        totTreeSampleRings = totTreeSampleRings - 1
                        For II = currentFirstYear - 2 To sample(fytmp).firstIxOfSample Step -1
                            If widthInFile(II) <> 9999 Then
                                Exit For
                            Else
                                totTreeSampleRings = totTreeSampleRings - 1
                            End If
                        Next
                        ' The end marker sets the units: 999 or 9990 means hundredths and -9999
                        ' thousandths, so a raw 123 becomes 1.23 and a raw 1234 becomes 1.234.
                        Dim divider As Double = IIf(ringdata(y13) = 999 Or ringdata(y13) = 9990, 100, 1000)
                        With sample(fytmp)
                            .rings = totTreeSampleRings
                            For II = .firstIxOfSample To .firstIxOfSample + .rings - 1
                                widthInFile(II) = widthInFile(II) / divider
                                ' A zero width is counted as a zero ring and gets density 0, which
                                ' marks it in densityInFile.
                                If widthInFile(II) = 0 Then .zeroValues = .zeroValues + 1 : densityInFile(II) = 0 Else densityInFile(II) = 1
                            Next
                        End With
                        totTreeSampleRings = 0
                        coreIdentityFound = True
                    End If
                ElseIf Not Forseta13tokst AndAlso (Not firstsamYear And Mid(s, 9, 4) = "####") Then
                    decHdrForSamples.decodeKeyedInfoAndComments(Replace(Mid(s, 14), Chr(9).ToString, " "))
                End If
            End While
            ' A last sample without an end marker (counted in the first pass) keeps all its values,
            ' read as thousandths as with -9999.
            If Not coreIdentityFound Then
                With sample(fytmp)
                    .rings = totTreeSampleRings
                    For II = .firstIxOfSample To .firstIxOfSample + .rings - 1
                        widthInFile(II) = widthInFile(II) / 1000
                        If widthInFile(II) = 0 Then .zeroValues = .zeroValues + 1 : densityInFile(II) = 0
                    Next
                End With
            End If

            ' The comments collected after the last sample closed are stored on the last sample.
            sample(fytmp).Comment = decHdrForSamples.encodeAsKeyedInfo(True)
            FFanno13 = Nothing

            ' Numbers the groups of samples that share a name. For names A, B, A, A the orders
            ' become 1, 0, 2, 3: the first of each group gets 1, later ones 2, 3 and so on, and
            ' unique names keep 0.
            Dim m As Integer, mm As Integer
            For i = 1 To sampleNames
                m = 1
                For mm = i + 1 To sampleNames
                    With sample(mm)
                        If sample(i).sampleName = .sampleName And .sampleOrder = 0 Then
                            m = m + 1
                            .sampleOrder = m
                        End If
                    End With
                Next
                If m > 1 Then sample(i).sampleOrder = 1
            Next

            openDecadalFile = True
            onceLoaded = True

            ' The tab warning is shown once per filename. Choosing Cancel makes the result False
            ' even though the data is already loaded and onceLoaded is set.
            If usesTabs And Not (toldTabsInThisFile = Filename) And allowTabWarnings() Then
                If MsgBoxResult.Cancel = MsgBox("This decadal/Tucson formatted file contains Tab characters which are actually not allowed for this format!" & vbCrLf & "See that you save this file in proper format using the command Collections/Write collection as decadal...", MsgBoxStyle.OkCancel) Then
                    openDecadalFile = False
                End If
                toldTabsInThisFile = Filename
            End If

            If Not (Emergency) Then Exit Function
            MsgBox("Read succeeded, though you should make a careful analysis of the resulting" & vbCrLf &
                   "data and check that all data in the file was correctly interpreted!" & vbCrLf & vbCrLf &
                   "Now, 'Save current collection ...' to get a properly formatted new file." & vbCrLf &
                   "Then check that file towards the original file (" & openFilename & ")." & vbCrLf &
                   "Use the new version from then!")

            Exit Function
        End If
' Shared error exit for runtime errors, year jumps and a Cancel on an undecodable line. The first
' time it offers an emergency retry through nyrTilraun; in emergency mode it only reports failure.
ende:
        If Not couldNotOpen Then

            If Not (Emergency) Then
                If errorText <> "" Then errorText &= vbCrLf & vbCrLf
                errorText &= "Bad decadal file! - Try to read it as space delimited data?" & vbCrLf & vbCrLf &
                "Note: You may have to edit the file to make sure there is a space" & vbCrLf &
                "between every coreId and the following year number!"
                j = MsgBox(errorText, MsgBoxStyle.OkCancel)
                errorText = ""
                If j = MsgBoxResult.Ok Then
                    Emergency = True
                    GoTo nyrTilraun
                End If
            Else
                MsgBox("Bad decadal file")
            End If

        End If
        FFanno13 = Nothing
    End Function


    ''' <summary>
    ''' Reads at most ten words; each must be all digits, or the result is 0 so that no late wood is
    ''' used for the line. Otherwise it returns the count filled into lateData from index 1, e.g.
    ''' "312 298 305" gives 3. An empty string gives 0.
    ''' </summary>
    Private Function unpackLateWoodData(ByRef s As String, ByRef lateData() As Integer) As Integer
        Dim i As Integer
        Dim j As Integer
        Dim sx As String
        On Error GoTo err_

        If s <> "" Then
            i = 1

            While i <= Len(s) And j < 10
                sx = getword(s, i)
                If isDigits(sx) Then
                    j += 1
                    lateData(j) = CInt(sx)
                Else
                    Return 0
                End If
            End While
            unpackLateWoodData = j
        End If
err_:
    End Function
    ''' <summary>
    ''' Loads one chronology into crnSample, crnW and crnDensity; it does not touch the sample
    ''' table. The tag is cut to its text after the first '-' and lowercased. When it is not empty,
    ''' only lines whose columns 83-85 match it are read, so a tag of more than three characters
    ''' matches no line.
    ''' </summary>
    Function open_crn_or_rwlCrns_File(ByRef openFilename As String, ByVal tag As String, ByVal readBeforeSave As Boolean, ByRef cancelled As Boolean) As Boolean
        Dim s As String
        Dim isyear As Boolean
        Dim i As Integer
        Dim fytmp As Integer
        Dim lateData() As Integer
        Dim ringdata() As Integer
        Dim diffYears As Integer
        Dim firstYear As Integer
        Dim y13 As Integer
        Dim lineNumb As Integer
        Dim firstSaminFile As Boolean
        Dim toldUser As Boolean
        Dim tgSi As Integer
        Dim hasTag As Boolean
        Dim s6 As String
        On Error GoTo ende
        cancelled = False
        tgSi = 1
        scanto(tag, tgSi, "-"c)
        tag = Mid(tag, tgSi + 1)

        Dim decadalYearString As String = ""
        Dim filtmp As New sqinFile

        ReDim ringdata(10), lateData(10)
        tag = LCase(tag)

        ' Clears the selection so that the accessors read the chronology being loaded.
        currentSampleNumber = 0
        crnSample.rings = 0
        crnSample.zeroValues = 0

        If Not filtmp.fopen(openFilename, True) Then
            MsgBox("Could not open " & openFilename)
            toldUser = True
            GoTo ende
        End If
        firstSaminFile = True

        fytmp = 0
        ' Arrays are sized for ten values per line, plus one slot because they are used from index
        ' 1.
        ReDim crnW(10 * filtmp.Lines + 1)
        ReDim crnDensity(10 * filtmp.Lines + 1)
        Dim tellAgain As Boolean = False
        Dim errorText As String
        Dim tMultip As Integer = 0

        While Not filtmp.eofSQ
            s = filtmp.readLine
            lineNumb += 1
            hasTag = tag <> ""
            If s.Length >= 85 AndAlso LCase(Mid(s, 83, 3)) = tag Then
                s6 = ""
            Else
                s6 = "1"
            End If

            If hasTag And s6 = "1" Then GoTo nextLine

            If crnDataFromLine(s, decadalYearString, firstYear, y13, ringdata, lateData, isyear) Then
                If isyear Then tellAgain = True
                firstSaminFile = False
                If crnSample.rings > 0 Then
                    ' On a year jump, Yes keeps reading and adds the gap to tMultip, No keeps
                    ' reading without adjusting, and Cancel stops. For example, if 1750 is
                    ' expected and 1760 found, tMultip becomes -10; once that line's 10 values are
                    ' read, fYear + rings is 1760 and the next expected year is 1760 - (-10) =
                    ' 1770.
                    If firstYear <> diffYears Then
                        errorText = ("Bad cronology decadal format (jump in years) in file " & openFilename & vbCrLf & "at line " & lineNumb & " Expected year: " & diffYears & "  Found year: " & firstYear)
                        errorText &= vbCrLf & vbCrLf & "Anyhow try to continue reading?"
                        If Not readBeforeSave Then errorText = errorText & vbCrLf & "If that works: You might then try to SAVE your file and then open it!"
                        Select Case MsgBox(errorText, MsgBoxStyle.YesNoCancel, "Error! Continue (Yes) or stop reading?")
                            Case MsgBoxResult.Yes
                                tMultip = tMultip + diffYears - firstYear
                            Case MsgBoxResult.Cancel
                                cancelled = True
                                toldUser = True
                                GoTo ende
                        End Select
                    End If
                End If
                If y13 > 0 And crnSample.rings = 0 Then
                    crnSample.fYear = firstYear
                End If
                crnSample.sampleName = decadalYearString
                For i = 1 To y13
                    ' Reading of this line stops at a 9990 when crnDataFromLine reported isyear.
                    If isyear And ringdata(i) = 9990 Then Exit For
                    crnSample.rings = crnSample.rings + 1
                    ' Chronology widths are read as thousandths.
                    crnW(crnSample.rings) = ringdata(i) / 1000

                    crnDensity(crnSample.rings) = lateData(i)
                    If crnW(crnSample.rings) = 0 Then
                        crnSample.zeroValues = crnSample.zeroValues + 1
                    End If
                Next i
                If Not isyear Then diffYears = crnSample.fYear + crnSample.rings - tMultip
            ElseIf firstSaminFile And fytmp < 75 Or tellAgain Then

                If fytmp = 0 Then decHeader = New clsTextBlock(myKeyHolder)
                fytmp = fytmp + 1
                decHeader.takeCareOfRWLComment(s, fytmp)
            ElseIf s <> "" Then
                If MsgBoxResult.Cancel = MsgBox("Could not decode line " & lineNumb & vbCrLf & s, MsgBoxStyle.OkCancel) Then GoTo ende
            End If
nextLine:
        End While

        filtmp = Nothing
        ' Filename is set on success, but onceLoaded is left alone, so a later call reads the file
        ' again.
        Filename = openFilename
        Return True
ende:
        If Not toldUser Then MsgBox("Bad Tucson .rwl_crns cronology decadal file")
        filtmp = Nothing
    End Function
    ''' <summary>
    ''' Reads a Heidelberg (.fh) file: blocks of "HEADER:" and Key=Value lines, each followed by
    ''' "DATA:Tree" (one number per ring), "DATA:Chrono" or "DATA:Quadro" (four per ring; for a
    ''' chronology the second is the sample depth) and Length values, oldest first. KeyCode names the
    ''' sample, DateBegin or DateEnd dates it (an undated sample starts in year 1) and Unit gives the
    ''' scale (1/100 mm by default); the other keys become the sample's comment. Keys not followed
    ''' by data, like the file header written before the samples, go to the file's decHeader.
    ''' </summary>
    Private Function openHeidelbergFile(ByVal openFilename As String, ByVal forceReopen As Boolean) As Boolean
        Dim s As String = "", value As String, keyCode As String = "", dataFormat As String = "", erMsg As String = ""
        Dim lng, fYear, dateEnd, lineNumber, p, i, n, m As Integer
        Dim hasBegin, hasEnd, atEnd As Boolean
        Dim scaleToUse As Double
        Dim d() As Single, lbl() As String, density() As Integer
        Dim headerLines As New List(Of String)

        If Filename = openFilename And onceLoaded And Not forceReopen Then Return True
        Dim filtmp As New sqinFile
        If Not filtmp.fopen(openFilename, True) Then
            MsgBox("Could not open " & openFilename)
            Return False
        End If
        sampleNames = 0
        currentSampleNumber = 0
        decHeader = New clsTextBlock(myKeyHolder)
        ' Sample k's values are stored at n + 1 .. n + lng, where n counts the values of the
        ' samples read before it; index 0 of each array is left unused.
        ReDim sample(0), withDensity(0), widthInFile(0), densityInFile(0)
        Do
            ' The loop runs once more after the last line with atEnd set, so header lines still
            ' pending at end of file reach decHeader.
            atEnd = filtmp.eofSQ
            If Not atEnd Then s = Trim(filtmp.readLine) : lineNumber += 1
            ' Key lines not followed by a DATA: line, such as the file header, go to decHeader;
            ' Length lines are left out.
            If atEnd OrElse UCase(s) = "HEADER:" Then
                For Each h As String In headerLines
                    If Not UCase(h).StartsWith("LENGTH=") Then decHeader.decodeKeyedInfoAndComments(h)
                Next
                headerLines.Clear()
            ElseIf UCase(Mid(s, 1, 5)) = "DATA:" Then
                keyCode = "" : dataFormat = "" : lng = 0 : hasBegin = False : hasEnd = False : scaleToUse = 1 / 100
                For Each h As String In headerLines
                    p = InStr(h, "=")
                    value = Trim(Mid(h, p + 1))
                    ' A line with no '=' after its first character has no key and goes to the
                    ' sample comment, like any unknown key.
                    Select Case If(p > 1, UCase(Trim(Mid(h, 1, p - 1))), "")
                        Case "KEYCODE" : keyCode = value
                        Case "LENGTH" : isInteger(value, lng)
                        Case "DATEBEGIN" : hasBegin = isInteger(value, fYear)
                        Case "DATEEND" : hasEnd = isInteger(value, dateEnd)
                        Case "UNIT" : scaleToUse = pickUpHeidelbergScale(value)
                        Case "DATAFORMAT" : dataFormat = value
                        Case Else : decHdrForSamples.decodeKeyedInfoAndComments(h)
                    End Select
                Next
                headerLines.Clear()
                ReDim d(Math.Max(lng, 0)), lbl(Math.Max(lng, 0))
                density = Nothing
                If lng <= 0 Then erMsg = "No Length given for the data of " & keyCode
                ' OrElse means that getHeidelbergData is not called when no positive Length was
                ' given.
                If lng <= 0 OrElse Not getHeidelbergData(filtmp, lineNumber, d, lbl, density, lng, Trim(Mid(s, 6)), dataFormat, scaleToUse, erMsg) Then
                    MsgBox(erMsg & vbCrLf & "(line " & lineNumber & ")", MsgBoxStyle.OkOnly, "Error: " & openFilename)
                    Return False
                End If
                sampleNames += 1
                ' The arrays grow by one sample and by its values each time, keeping earlier
                ' contents.
                ReDim Preserve sample(sampleNames), withDensity(sampleNames), widthInFile(n + lng), densityInFile(n + lng)
                withDensity(sampleNames) = density IsNot Nothing
                With sample(sampleNames)
                    .sampleName = legalizeSampleName(keyCode)
                    If .sampleName = "" Then .sampleName = CStr(sampleNames)
                    ' For example, DateEnd 1850 with Length 100 gives 1850 - 100 + 1 = 1751 as the
                    ' first year.
                    .fYear = If(hasBegin, fYear, If(hasEnd, dateEnd - lng + 1, 1))
                    .rings = lng
                    .firstIxOfSample = n + 1
                    .Comment = decHdrForSamples.encodeAsKeyedInfo(True)
                    For i = 1 To lng
                        widthInFile(n + i) = d(i)
                        ' Chronology data keeps the number read as its second value; otherwise
                        ' density is 1 for a nonzero width and 0 for a zero width.
                        densityInFile(n + i) = If(density IsNot Nothing, density(i), If(d(i) = 0, 0, 1))
                        ' The labelInfile setter skips empty labels, so only rings that carry a
                        ' label use label storage.
                        labelInfile(n + i) = lbl(i)
                        If d(i) = 0 Then .zeroValues += 1
                    Next i
                End With
                decHdrForSamples.clearPropertyvalues()
                n += lng
            ElseIf s <> "" Then
                headerLines.Add(s)
            End If
        Loop Until atEnd
        If sampleNames = 0 Then
            MsgBox("Could not find any ring width data", MsgBoxStyle.OkOnly, "Error: " & openFilename)
            Return False
        End If
        ' Names used more than once get ":n" suffixes in file order, as in the other readers.
        For i = 1 To sampleNames
            ' p counts the members of the current name group; later members with order 0 get 2, 3,
            ' and so on.
            p = 1
            For m = i + 1 To sampleNames
                If sample(i).sampleName = sample(m).sampleName And sample(m).sampleOrder = 0 Then
                    p += 1
                    sample(m).sampleOrder = p
                End If
            Next m
            If p > 1 Then sample(i).sampleOrder = 1
        Next i
        Filename = openFilename
        onceLoaded = True
        Return True
    End Function
    ''' <summary>
    ''' Only the first word of the Unit value counts, e.g. "1/1000 mm" gives 0.001; anything not
    ''' listed gives 1/100.
    ''' </summary>
    Private Function pickUpHeidelbergScale(ByVal unitTxt As String) As Double
        Dim first As Integer
        Dim scale As Single
        Dim w As String
        scale = 1 / 100
        first = 1
        w = getword(unitTxt, first)

        If w = "1/10" Or w = "0.1" Then
            scale = 1 / 10
        ElseIf w = "1/1000" Or w = "0.001" Then
            scale = 1 / 1000
        ElseIf w = "1/10000" Or w = "0.0001" Then
            scale = 1 / 10000
        End If
        Return scale
    End Function
    ''' <summary>
    ''' Reads up to lng rings. On each line the numbers stand before ';' and the text after it
    ''' labels the line's first ring. Reading stops at a HEADER: line, at a line whose number part
    ''' is not all digits, or after lng rings. The line that stops it is consumed here, so the
    ''' caller goes on with the line after it. labelInSample is an array reference, so the labels
    ''' written into it reach the caller's array.
    ''' </summary>
    Function getHeidelbergData(ByRef f As sqinFile, ByRef lineNumber As Integer, ByRef d() As Single, ByVal labelInSample() As String, ByRef density() As Integer, ByVal lng As Integer, ByVal typeTag As String, ByVal dataFormat As String, ByVal scaleToUse As Double, ByRef erMsg As String) As Boolean
        On Error GoTo err_
        Dim identField As String
        Dim i As Integer

        Dim ScaleTa As Integer
        Dim first As Integer
        Dim nWords As Integer

        Dim w As String
        Dim valueWord As String
        Dim s As String
        Dim CHRONO As Boolean = UCase(typeTag) = "CHRONO"
        Dim tag_Quadro As Boolean = UCase(typeTag) = "QUADRO"
        Dim [Single] As Boolean = UCase(typeTag) = "SINGLE"
        If Not CHRONO Then CHRONO = UCase(dataFormat) = "CHRONO"
        ' Chronology data brings a density array, so the caller sees a non-Nothing density and
        ' sets withDensity.
        If CHRONO Then ReDim density(lng)
        ScaleTa = 1
        ' ScaleTa is the number of words per ring: four for chronology or Quadro data, one for
        ' tree data.
        If CHRONO Or tag_Quadro Then ScaleTa = 4
        Dim increm As Integer
        increm = 0
        i = 1

        nWords = 0
        erMsg = ""
        While Not f.eofSQ
            s = f.readLine
            lineNumber = lineNumber + 1
            If UCase(Mid(s, 1, 7)) = "HEADER:" Then Exit While
            first = 1
            identField = scanto(s, first, ";"c)
            w = Mid(s, first + 1)
            If w <> "" AndAlso Mid(w, 1, 1) = ";" Then w = Trim(Mid(w, 2))
            Dim sTmp As String = Replace(identField, " ", "")
            If Not isDigits(sTmp) Then Exit While

            first = 1
            ' increm < lng stops extra numbers on the last line from being read past the declared
            ' length.
            While first <= Len(identField) And increm < lng
                valueWord = getword(identField, first)
                If valueWord <> "" Then
                    nWords += 1
                    If nWords = 1 Then
                        ' Option Strict Off lets the text be multiplied directly, e.g. "125" ×
                        ' 1/100 gives 1.25.
                        d(i) = valueWord * scaleToUse
                        labelInSample(i) = w
                        w = ""
                    ElseIf nWords = 2 Then
                        If CHRONO Then density(i) = CInt(valueWord)
                    End If
                    ' After ScaleTa words one ring is complete; nWords carries over between lines,
                    ' so a ring's words may span two lines.
                    If nWords = ScaleTa Then
                        nWords = 0
                        i = i + 1
                        increm = increm + 1
                    End If
                End If
            End While
            If increm = lng Then
                Exit While
            End If
        End While
        ' Too few values before the data ended is an error; extra values are never read because of
        ' the length check above.
        If increm <> lng Then erMsg = "Declared length of data does not match amount of data found." : Return (False)
        Return True
err_:
        erMsg = "Unrecognized format in Heidelberg file"
    End Function

    ''' <summary>
    ''' Two passes over a Besancon 1992 file. The first counts the "." sample lines and the values
    ''' up to each ';'. The second reads sample names, Ter last years and values, and turns each
    ''' block ending in ';' into a sample. Lines before the first sample or before ENDOFCOMMENT form
    ''' the file header.
    ''' </summary>
    Public Function openBesancon1992FormatFile(ByRef openFilename As String, ByRef forceReopen As Boolean, myCollection As dendroCollection) As Boolean
        Dim s As String
        Dim tg As String
        Dim value As String
        Dim term As Integer
        Dim i As Integer
        Dim j As Integer
        Dim omi As Single
        Dim borg As String
        Dim lin1 As Integer
        Dim lin11 As Integer
        Dim extra As String
        Dim Fjartreflad As Integer
        Dim zygir As Integer
        Dim grlin1 As Boolean
        Dim comment_tag As String
        Dim firstWord As String
        Dim besanconTag As String
        Const broken_divider As String = "--"
        Dim innisII As Integer
        Dim fytmpstart As Integer
        Dim nreal As Integer
        Dim fita As Boolean
        Dim word1 As String
        Dim ix0Temp As Integer
        Dim ix As Integer
        Dim keybonus As Integer
        Dim latewoodInFile As Boolean
        Dim tempLate As String
        Dim case_issue As Boolean
        Dim keyCodeLines As Integer
        Dim valueLines As Integer
        Dim allLines As Integer
        Dim ok As Boolean
        Dim foundValueLabel As Boolean
        Dim foundYears As Boolean
        Dim inCommentary As Boolean
        Dim couldNotOpen As Boolean
        Dim ErrorText As String = ""

        On Error GoTo ende

        If Filename = openFilename And onceLoaded And Not forceReopen Then Return True
        Dim filtmp As New sqinFile
        If Not filtmp.fopen(openFilename, True) Then
            MsgBox("Could not open " & openFilename)
            couldNotOpen = True
            GoTo ende
        End If

        extra = ""
        lin11 = 0
        sampleNames = 0
        currentSampleNumber = 0
        decHeader = New clsTextBlock(myKeyHolder)
        foundValueLabel = False
        foundYears = False
        grlin1 = False
        ok = False
        allLines = 0
        borg = ""
        case_issue = False
        besanconTag = "< BESANCON_1992"
        inCommentary = True
        keyCodeLines = 0
        While Not (filtmp.eofSQ Or ok)
            s = filtmp.readLine
            allLines = allLines + 1
            grlin1 = False
            ix = 1
            comment_tag = UCase(Mathlib.getword(s, ix))
            If comment_tag = "." Then
                grlin1 = True
                inCommentary = False
                foundValueLabel = True
                borg = getword(s, ix)
                If borg.Length > 35 Then
                    case_issue = True
                End If
                sampleNames += 1
            ElseIf comment_tag.StartsWith("VAL") Then
                grlin1 = True
                foundYears = True
                foundValueLabel = False
            ElseIf comment_tag = ":" Then
                'end of data line
                grlin1 = True
                ok = True
            ElseIf comment_tag = "ENDOFCOMMENT" Then
                grlin1 = True
                inCommentary = False
            End If

            ' The first line is left out of the header only when it is exactly the format tag.
            If inCommentary AndAlso (allLines > 1 Or allLines = 1 And s <> besanconTag) Then
                decHeader.decodeKeyedInfoAndComments(s)
            End If


            If Not grlin1 And Not foundValueLabel And Not foundYears Then
                If comment_tag.StartsWith("KEYCODE=") Then keyCodeLines += 1
            ElseIf Not grlin1 And foundYears Then
                'In value area
                ix = 1
                ' Counts the values in the value area so the second pass can size widthInFile; a
                ' ';' ends the area.
                While ix < s.Length() And foundYears
                    tempLate = getword(s, ix)
                    If tempLate = ";" Then
                        'End of values
                        foundYears = False
                        foundValueLabel = False
                    ElseIf tempLate <> "" Then
                        lin11 += 1
                    End If
                End While
            End If
        End While
        If lin11 = 0 Then
            ErrorText = "Could not find any ring width data"
        Else
            ReDim sample(sampleNames)
            ReDim withDensity(sampleNames)
            ReDim widthInFile(lin11)
            ReDim densityInFile(lin11)
            filtmp.Rewind()

            valueLines = 0
            fita = False
            fytmpstart = 0
            Fjartreflad = 0
            zygir = 0
            word1 = ""
            allLines = 0
            nreal = 0
            extra = ""
            inCommentary = True
            While Not filtmp.eofSQ
                s = filtmp.readLine
                allLines = allLines + 1
                grlin1 = False
                ix = 1
                firstWord = getword(s, ix)
                comment_tag = UCase(firstWord)
                If comment_tag = "." Then
                    nreal = nreal + 1
                    grlin1 = True
                    inCommentary = False
                    foundValueLabel = True
                    latewoodInFile = False
                    borg = getword(s, ix)
                    borg = treelib.legalizeSampleName(borg)
                ElseIf comment_tag.StartsWith("VAL") Then
                    grlin1 = True
                    foundYears = True
                    fita = False
                    foundValueLabel = False
                    keybonus = 0
                    zygir = 0
                ElseIf comment_tag = ":" Then
                    'end of data line
                    grlin1 = True
                    ok = True
                ElseIf comment_tag = "ENDOFCOMMENT" Then
                    grlin1 = True
                    inCommentary = False
                End If
                ' Lines between one sample's ';' and the next "." line, other than KEYCODE,
                ' LENGTH, DATEEND and "--" lines, are collected and become the next sample's
                ' Comment.
                If Not inCommentary And Not grlin1 And Not foundValueLabel And Not foundYears Then
                    If comment_tag.StartsWith("KEYCODE=") Then
                        word1 = Mid(firstWord, 9)
                        If word1.EndsWith(";") Then word1 = Mid(word1, 1, word1.Length - 1)
                    ElseIf Not comment_tag.StartsWith("LENGTH=") And _
                            Not comment_tag.StartsWith("DATEEND") And _
                            Not comment_tag.StartsWith(broken_divider) And s <> "" Then
                        If extra <> "" Then extra = extra & vbCrLf
                        extra = extra & Trim(s)

                    End If
                ElseIf Not grlin1 And foundValueLabel Then
                    ix = 1
                    ' Words are read in pairs, a key and its value, so "Ter 1850" sets the last
                    ' year to 1850.
                    While ix < s.Length()
                        value = UCase(getword(s, ix))
                        tg = getword(s, ix)
                        Select Case value
                            Case "TER", "TER:", "TERME:"
                                If isInteger(tg, term) Then
                                    ix0Temp = term
                                    latewoodInFile = True
                                    ' Negative last years are raised by one, e.g. -50 becomes -49.
                                    If (ix0Temp < 0) Then ix0Temp = ix0Temp + 1
                                End If
                            Case "AUB:", "AUBIER:"
                                If isInteger(tg, term) Then
                                    keybonus = term
                                End If
                        End Select
                    End While
                ElseIf Not grlin1 And foundYears Then
                    'In value area
                    ix = 1
                    While ix < s.Length And foundYears

                        tempLate = getword(s, ix)

                        ' A ',' is a missing ring stored as 0; numbers are read in hundredths, so
                        ' 125 becomes 1.25. A negative value clears ringWidthData.
                        If tempLate = "," OrElse isIntOrFloat(tempLate) Then
                            If tempLate = "," Then
                                omi = 0
                            Else
                                omi = Mathlib.CValSng(tempLate) / 100
                            End If
                            valueLines = valueLines + 1
                            If Not fita Then
                                fytmpstart = valueLines
                                fita = True
                            End If
                            Fjartreflad = valueLines
                            widthInFile(valueLines) = omi
                            densityInFile(valueLines) = 1
                            If omi < 0 Then ringWidthData = False
                        ElseIf tempLate = ";" Then
                            foundYears = False
                            foundValueLabel = False
                            word1 = ""
                            ' A sample is stored only when its block holds at least two values.
                            ' Its first year is counted back from Ter, e.g. Ter 1850 with 101
                            ' values gives 1750.
                            If Fjartreflad > fytmpstart Then
                                ' More closed samples than the first pass counted means that the
                                ' two passes disagree, and the error exit is taken.
                                If nreal > sampleNames Then
                                    GoTo ende
                                End If
                                zygir = 0
                                For lin1 = fytmpstart To Fjartreflad
                                    If widthInFile(lin1) = 0 Then zygir = zygir + 1
                                Next
                                With sample(nreal)
                                    .sampleName = borg
                                    .Comment = extra
                                    .firstIxOfSample = fytmpstart
                                    .rings = Fjartreflad - fytmpstart + 1
                                    .fYear = ix0Temp - .rings + 1
                                    .sampleOrder = 0
                                    .withLateWood = False
                                    .zeroValues = zygir
                                End With
                                latewoodInFile = False
                                extra = ""
                            End If
                        End If
                    End While
                End If
            End While
            filtmp = Nothing
            Filename = openFilename
            For i = 1 To sampleNames
                j = 1
                For innisII = i + 1 To sampleNames
                    With sample(innisII)
                        If sample(i).sampleName = .sampleName And .sampleOrder = 0 Then
                            j = j + 1
                            .sampleOrder = j
                        End If
                    End With
                Next
                If j > 1 Then sample(i).sampleOrder = 1
            Next

            openBesancon1992FormatFile = True
            onceLoaded = True
            Exit Function
        End If
ende:
        If Not couldNotOpen Then
            MsgBox("Unrecognized format in Besancon 1992 format file line " & filtmp.currentLineNo & " " & IIf(ErrorText <> "", vbCrLf & ErrorText, "").ToString, MsgBoxStyle.OkOnly, "Error: " & openFilename)
        End If
    End Function

    ''' <summary>
    ''' Reads the compact format. Each sample has a header line: count in columns 1-8, "=N" in 9-10,
    ''' first year in 11-18, "=I" in 19-20, name in 22-69, and a format word from column 70. Its
    ''' count values follow on lines that hold listr fixed-width fields each. The first pass checks
    ''' every header and skips its data lines; the second stores the values.
    ''' </summary>
    Private Function openCompactFormatFile(ByRef openFilename As String, ByRef forceReopen As Boolean) As Boolean
        Dim s As String
        Dim i As Integer
        Dim j As Integer
        Dim xniveau As Integer
        Dim xdeci As Double
        Dim xknapp As Integer
        Dim m As Integer
        Dim count As Integer
        Dim ringValue As Double
        Dim zeros As Integer
        Dim totLines1 As Integer
        Dim firstDataLength As Integer
        Dim listr As Integer
        Dim iValue As Integer
        Dim countText As String
        Dim nMarker As String
        Dim yearText As String
        Dim iMarker As String
        Dim strings As String
        Dim v As String
        Dim bonus As String
        Dim deci As String
        Dim value As String
        Dim subListNumb As String
        Dim digitText As String
        Dim numText As String
        Dim couldNotOpen As Boolean
        Dim errorText As String = ""
        On Error GoTo ende

        If Filename = openFilename And onceLoaded And Not forceReopen Then Return True
        Dim filtmp As New sqinFile
        If Not filtmp.fopen(openFilename, True) Then
            MsgBox("Could not open " & openFilename)
            couldNotOpen = True
            GoTo ende
        End If
        totLines1 = 0
        sampleNames = 0
        currentSampleNumber = 0
        decHeader = New clsTextBlock(myKeyHolder)

        xdeci = 1
        ' := LOOK FOR FIRST DATA LINE

        While Not filtmp.eofSQ
            s = filtmp.readLine
            If Trim(s) = "" Then
                Continue While
            Else
                countText = Trim(Mid(s, 1, 8))
                nMarker = Mid(s, 9, 2)
                yearText = Trim(Mid(s, 11, 8))
                iMarker = Mid(s, 19, 2)

                strings = Trim(Mid(s, 22, 48))
                i = 70
                v = getword(s, i)
                i = 1
                ' The text before '(' is a power-of-ten exponent. The last four characters must be
                ' '.', a decimal digit, ')' and '~', and the part between gives the values per
                ' line and the field width.
                bonus = scanto(v, i, "("c)
                value = Mid(v, v.Length - 3, 4)
                subListNumb = Mid(v, i + 1, v.Length - i - value.Length)
                listr = numberInFront(subListNumb)
                firstDataLength = numberInTrail(subListNumb)
                If Not bonus = "" Then
                    If Not Mathlib.aNumber(bonus) Then
                        Return False
                    End If
                End If
                ' Any header that fails these checks makes the whole read fail without a message.
                If nMarker = "=N" And isDigits(countText) And Mathlib.aNumber(yearText) And iMarker = "=I" And Mid(value, 1, 1) = "." And Mid(value, 3) = ")~" And listr <> 0 And firstDataLength <> 0 Then
                    m = CInt(countText)
                    totLines1 = totLines1 + m
                    sampleNames = sampleNames + 1
                    ' Skips the sample's data lines, e.g. 25 values at 10 per line take 3 lines.
                    While Not filtmp.eofSQ And m > 0
                        s = filtmp.readLine
                        xknapp = Math.Min(m, listr)
                        m = m - xknapp
                    End While
                Else
                    Return False
                End If
            End If
        End While
        If totLines1 = 0 Then
            errorText = "Could not find any data"
        Else
            ReDim sample(sampleNames)
            ReDim withDensity(sampleNames)
            ' := READ ALL FROM START
            ReDim widthInFile(totLines1)
            ReDim densityInFile(totLines1)
            filtmp.Rewind()
            xniveau = 1
            count = 0
            totLines1 = 0

            While Not filtmp.eofSQ
                s = filtmp.readLine
                If Trim(s) = "" Then Continue While
                xdeci = 1
                countText = Trim(Mid(s, 1, 8))
                yearText = Trim(Mid(s, 11, 8))
                strings = Trim(Mid(s, 22, 48))
                i = 70
                v = getword(s, i)
                i = 1
                deci = scanto(v, i, "("c)
                If Mathlib.aNumber(deci) Then
                    ' The scale combines the exponent and the decimal digit. For example, exponent
                    ' -2 and digit 0 give 10^-2 × 10^0 = 0.01, so a field reading 123 becomes
                    ' 1.23.
                    xdeci = 10 ^ CInt(deci)
                End If

                value = Mid(v, v.Length - 3, 4)
                subListNumb = Mid(v, i + 1, v.Length - i - value.Length)

                listr = numberInFront(subListNumb)

                digitText = Mid(v, v.Length - value.Length + 2, 1)
                If isDigit(Mid(digitText, 1)) Then
                    iValue = CInt(digitText)
                    xdeci = xdeci * 10 ^ (-1 * iValue)
                End If
                firstDataLength = numberInTrail(subListNumb)

                m = CInt(countText)

                totLines1 = totLines1 + m

                count = count + 1
                If count > sampleNames Then GoTo ende
                With sample(count)
                    .fYear = CInt(yearText)
                    .rings = m
                    .firstIxOfSample = xniveau
                    .sampleName = legalizeSampleName(strings)
                    .sampleOrder = 0
                    .withLateWood = False
                End With
                zeros = 0
                While Not filtmp.eofSQ And m > 0
                    s = filtmp.readLine
                    xknapp = Math.Min(m, listr)
                    m = m - xknapp
                    j = 1
                    For i = 1 To xknapp
                        ' Fields are cut from column 1 at fixed width, with no separators between
                        ' them.
                        numText = Mid(s, j, firstDataLength)
                        ringValue = CDbl(numText) * xdeci
                        If ringValue = 0 Then zeros = zeros + 1
                        widthInFile(xniveau) = ringValue
                        densityInFile(xniveau) = 1
                        j = j + firstDataLength
                        xniveau = xniveau + 1
                    Next i
                End While
                sample(count).zeroValues = zeros
            End While
            filtmp = Nothing
            Filename = openFilename

            For i = 1 To sampleNames
                j = 1
                For m = i + 1 To sampleNames
                    With sample(m)
                        If sample(i).sampleName = .sampleName And .sampleOrder = 0 Then
                            j = j + 1
                            .sampleOrder = j
                        End If
                    End With
                Next
                If j > 1 Then sample(i).sampleOrder = 1
            Next

            openCompactFormatFile = True
            onceLoaded = True
            Exit Function
        End If
ende:
        filtmp.currentLineNo()
        If Not couldNotOpen Then
            MsgBox("Unrecognized format in supposed CompactFormatFile file line " & filtmp.currentLineNo & " " & IIf(errorText <> "", vbCrLf & errorText, "").ToString)
        End If
        filtmp = Nothing
    End Function
    ''' <summary>
    ''' A data line is exactly four leading integers: tree, core, year and width. Any other line
    ''' returns False and is treated as header text. A negative width is stored as 0.
    ''' </summary>
    Private Function yearlyDataOfDendroDB(ByVal t As String, ByRef iWord() As Integer) As Boolean
        Dim i1 As Integer = 1
        Dim w As String
        Dim wi As Integer
        For wi = 0 To 3
            w = getword(t, i1)
            If Not isInteger(w, iWord(wi)) Then Return False
        Next
        If iWord(3) < 0 Then iWord(3) = 0
        Return True
    End Function

    ''' <summary>
    ''' Digit count up to 999; every value from 1000 up gives 5, and any value below 10, negatives
    ''' included, gives 1.
    ''' </summary>
    Private Function intWidth(ByVal i As Integer) As Integer
        If i < 10 Then Return 1
        If i < 100 Then Return 2
        If i < 1000 Then Return 3
        Return 5
    End Function
    ''' <summary>
    ''' The arrays have one extra slot 0, with key "__" and no member, and are sorted in step by
    ''' key; callers read members from index 1.
    ''' </summary>
    Public Function sortedDendroDBTreesAndCores() As dendroDBMember()
        Dim sortKeys() As String
        Dim trees() As dendroDBMember
        ReDim sortKeys(dendroMembers.Count)
        ReDim trees(dendroMembers.Count)
        Dim i As Integer = 0
        sortKeys(0) = "__"
        Dim dm As dendroDBMember
        For Each dm In dendroMembers
            i = i + 1
            sortKeys(i) = dm.sortKey
            trees(i) = dm
        Next
        Array.Sort(sortKeys, trees)
        Return trees
    End Function
    ''' <summary>
    ''' Sums the year spans of all members, years without a data line included, which is the number
    ''' of width slots needed.
    ''' </summary>
    Public Function totDendroDBRings() As Integer
        Dim totYears As Integer = 0
        Dim dm As dendroDBMember
        For Each dm In dendroMembers
            totYears = totYears + dm.years
        Next
        Return totYears
    End Function

    ''' <summary>
    ''' Linear search by tree and core. Creating a new core for a tree that already has cores flags
    ''' every existing core of that tree and the new one as multi-cored. The constructor adds a new
    ''' member to dendroMembers.
    ''' </summary>
    Private Function findDendroMember(ByVal treeNum As Integer, ByVal coreNum As Integer, ByVal createIfNotThere As Boolean) As dendroDBMember
        Dim dm As dendroDBMember
        findDendroMember = Nothing
        Dim multiCore As Boolean = False
        If dendroMembers Is Nothing Then dendroMembers = New Collection
        For Each dm In dendroMembers
            With dm
                If .treeNumber = treeNum Then
                    If .coreNumber = coreNum Then
                        findDendroMember = dm : GoTo found
                    Else
                        dm.multiCoredTree = True
                        multiCore = True
                    End If
                End If
            End With
        Next
found:
        If findDendroMember Is Nothing And createIfNotThere Then
            findDendroMember = New dendroDBMember(Me, treeNum, coreNum)
            findDendroMember.multiCoredTree = multiCore
            maxTreeNumber = Math.Max(maxTreeNumber, treeNum)
        End If

    End Function
    ''' <summary>
    ''' The span starts at the sentinels 99999 and -99999, so the first year seen sets both ends.
    ''' </summary>
    Private Sub acceptNewDendroDBYear(ByVal treeNum As Integer, coreNum As Integer, ByVal year As Integer)
        Dim dm As dendroDBMember = findDendroMember(treeNum, coreNum, True)
        dm.firstYear = Math.Min(dm.firstYear, year)
        dm.endYear = Math.Max(dm.endYear, year)
    End Sub
    Private Sub setupWidthArraysAndSortKeys(ByVal dec As decadalFile)
        Dim dm As dendroDBMember
        For Each dm In dendroMembers
            dm.setupWidthsAndSortKey(dec)
        Next
    End Sub
    Private Sub acceptNewDendroDBWidth(ByVal origLine As String, ByVal treeNum As Integer, ByVal coreNum As Integer, ByVal year As Integer, ByVal w As Double, ByVal lineNumb As Integer)
        Dim dm As dendroDBMember = findDendroMember(treeNum, coreNum, True)
        dm.acceptWidth(origLine, year, w, lineNumb)
    End Sub
    Public Function openDendroDBFile(ByRef openFilename As String, ByRef forceReopen As Boolean, ByRef wasCancelled As Boolean) As Boolean
        Dim errorText As String = ""
        Dim yearData() As Integer
        Dim couldNotOpen As Boolean
        ' The duplicate counters are reset per file, before acceptWidth adds to them.
        DendroDBDuplicates = 0
        DendroDBFirstDuplicateLine = 0
        DendroDBDuplicatedText = ""
        On Error GoTo ende
        If Filename = openFilename And Not forceReopen And onceLoaded Then Return (True)

        wasCancelled = False
        'Determine the data "prefix" that may be used for data (PrecipRecon*.dat, RidgeTree*.dat and perhaps someday later also RegionalSet-*.dat)
        ' Member name will be preceded with means to identify what region the measurement represents

        If memberPrefix = "" Then memberPrefix = frmGetMemberPrefix.getPrefix(openFilename, wasCancelled)
        If wasCancelled Then Return False
        Dim df As New sqinFile
        If Not df.fopen(openFilename, True) Then
            MsgBox("Could not open " & openFilename)
            couldNotOpen = True
            GoTo ende
        End If

        decHeader = New clsTextBlock(myKeyHolder)
        ReDim yearData(3)
        Dim dataLines As Integer = 0
        Dim treeNumber As Integer = -1
        Dim coreNumber As Integer = -1
        Dim year As Integer = -9999
        While Not df.eofSQ
            Dim s As String = df.readLine
            ' The first pass only records each tree/core's year span, so
            ' setupWidthArraysAndSortKeys can size each member's width array before any width is
            ' stored.
            If yearlyDataOfDendroDB(s, yearData) Then
                dataLines = dataLines + 1
                treeNumber = yearData(0)
                coreNumber = yearData(1)
                year = yearData(2)
                acceptNewDendroDBYear(treeNumber, coreNumber, year)
            End If
        End While
        If dataLines = 0 Then
            errorText = ("Could not find or decode any ring width data")
        Else
            setupWidthArraysAndSortKeys(Me)
            Dim totRings As Integer = totDendroDBRings()
            df.Rewind()
            Dim treeHdrLines As Boolean = True
            While Not df.eofSQ
                Dim s As String = df.readLine
                If yearlyDataOfDendroDB(s, yearData) Then
                    'Register here
                    treeHdrLines = False
                    treeNumber = yearData(0)
                    coreNumber = yearData(1)
                    year = yearData(2)
                    ' Widths are read as thousandths and placed by year into the member's array.
                    acceptNewDendroDBWidth(s, treeNumber, coreNumber, year, yearData(3) / 1000, df.currentLineNo())
                ElseIf treeHdrLines Then 'read until data
                    ' Header lines before the first data line are rewritten to Key=Value form,
                    ' with some keys renamed, before they are decoded.
                    s = Replace(s, ": ", "=")
                    s = Replace(s, "Site", "Location")
                    s = Replace(s, "Species", "SpeciesName")
                    s = Replace(s, "Elevation", "Elev")
                    decHeader.decodeKeyedInfoAndComments(s)
                End If
            End While
            Dim xdm() As dendroDBMember = sortedDendroDBTreesAndCores()
            ' Slot 0 of the sorted array is the placeholder, so it is not counted.
            sampleNames = xdm.Count - 1
            ReDim sample(sampleNames)
            ReDim withDensity(sampleNames)
            ReDim widthInFile(totRings)
            ReDim densityInFile(totRings)

            ' This reader fills the flat arrays from index 0, and firstIxOfSample records where
            ' each sample starts.
            Dim ixInFile As Integer = 0
            Dim ixMember As Integer
            Dim ixYear As Integer
            For ixMember = 1 To sampleNames
                With xdm(ixMember)
                    sample(ixMember).firstIxOfSample = ixInFile
                    sample(ixMember).fYear = .firstYear
                    sample(ixMember).rings = .years
                    sample(ixMember).zeroValues = 0
                    sample(ixMember).withLateWood = False
                    ' Names come from the prefix and the sort key, e.g. tree 7 with a highest tree
                    ' number of 123 gives "007", and core 2 of a multi-cored tree gives "007B".
                    sample(ixMember).sampleName = memberPrefix & .sortKey
                    sample(ixMember).sampleOrder = 0
                    For ixYear = 0 To .years - 1
                        widthInFile(ixInFile) = .width(ixYear)
                        ' Years with no data line keep a width of 0 and so count as zero rings.
                        If widthInFile(ixInFile) = 0 Then sample(ixMember).zeroValues = sample(ixMember).zeroValues + 1
                        ixInFile = ixInFile + 1
                    Next
                End With
            Next
            Dim f As Integer
            df = Nothing
            Filename = openFilename
            Dim i As Integer, j As Integer
            For i = 1 To sampleNames
                j = 1
                For f = i + 1 To sampleNames
                    With sample(f)
                        If sample(i).sampleName = .sampleName And .sampleOrder = 0 Then
                            j = j + 1
                            .sampleOrder = j
                        End If
                    End With
                Next
                If j > 1 Then sample(i).sampleOrder = 1
            Next

            ' Members are dropped once copied, so they are rebuilt the next time the file is read.
            dendroMembers = Nothing
            openDendroDBFile = True
            onceLoaded = True

            ' Duplicate lines are sorted, copied to the clipboard and summarised for the user; the
            ' load still succeeds.
            If DendroDBDuplicates > 0 Then
                Dim sortedLines As String = Mathlib.stringSort(DendroDBDuplicatedText)
                My.Computer.Clipboard.SetText(sortedLines)
                MsgBox(DendroDBDuplicates.ToString() & " duplicates ignored in" & Filename & vbCrLf & "First duplicate on line number " & DendroDBFirstDuplicateLine.ToString() & vbCrLf & vbCrLf & "Duplicated datalines saved on Clipboard. You can paste it from there into your text editor.")
            End If
            Exit Function
        End If
ende:
        df.currentLineNo()
        Dim msgText As String = ""
        If Not couldNotOpen Then
            ' A nonzero Err.Description separates a runtime error from a format failure detected
            ' by the code.
            If Err.Description <> "" Then
                msgText = "Program error: " & Err.Description & " in DendroDB file at line " & df.currentLineNo.ToString()
            Else
                msgText = "Unrecognized format in DendroDB file line " & df.currentLineNo & " " & IIf(errorText <> "", vbCrLf & errorText, "").ToString
            End If
            MsgBox(msgText)
        End If
        df = Nothing
    End Function
    ''' <summary>
    ''' Collects the widths of one core of one tree while a DendroDB file is read; it registers
    ''' itself in the owning decadalFile's dendroMembers collection.
    ''' </summary>
    Friend Class dendroDBMember
        'Collection of the decadal data of one core on one tree
        ' (year, yearwidth, yearwidth(year+1), ..., yearwidth(lastyear)
        Public treeNumber As Integer = -1
        Public coreNumber As Integer = -1
        Public coreId As String = "" 'If aggregated tree has more than a single core, then the core Letter has the value 'A'...'Z'
        Public sortKey As String = ""
        ''' <summary>
        ''' Sentinels that the first accepted year overwrites at both ends.
        ''' </summary>
        Public firstYear As Integer = 99999
        Public endYear As Integer = -99999
        Public multiCoredTree As Boolean = False

        Public zeroValues As Integer = 0
        Public width() As Double = Nothing
        Public years As Integer = 0

        ''' <summary>
        ''' dec.dendroMembers must already exist; findDendroMember creates it before constructing a
        ''' member.
        ''' </summary>
        Sub New(ByVal dec As decadalFile, ByVal treeNum As Integer, ByVal coreNum As Integer)
            treeNumber = treeNum
            coreNumber = coreNum
            dec.dendroMembers.Add(Me)
        End Sub
        ''' <summary>
        ''' Must run after all years are seen. width() is 0-based over firstYear..endYear. The sort
        ''' key is the tree number padded with zeros to the digit count of maxTreeNumber, and
        ''' multi-cored trees add a letter from the core number (1 gives A).
        ''' </summary>
        Sub setupWidthsAndSortKey(ByVal dec As decadalFile)
            years = endYear - firstYear + 1
            ReDim width(years - 1)
            sortKey = frontFill(treeNumber.ToString(), dec.maxTreeNumber.ToString.Length(), "0"c)
            If multiCoredTree Then
                coreId = Chr(Asc("A") + coreNumber - 1)
                sortKey = sortKey & coreId
            End If
        End Sub
        Sub acceptWidth(ByVal origLine As String, ByVal year As Integer, ByVal w As Double, ByVal lineNumb As Integer)
            ' An earlier nonzero width for the same year counts as a duplicate and is recorded; an
            ' earlier width of 0 is not detected. The new value replaces the old one in both
            ' cases.
            If width(year - firstYear) <> 0 Then
                'Duplicated lines are accepted if the results from analyzing old and present line data saves the same value!
                DendroDBDuplicates = DendroDBDuplicates + 1
                If DendroDBFirstDuplicateLine = 0 Then DendroDBFirstDuplicateLine = lineNumb
                If DendroDBDuplicatedText <> "" Then DendroDBDuplicatedText = DendroDBDuplicatedText & vbCrLf
                DendroDBDuplicatedText = DendroDBDuplicatedText & origLine
            End If
            width(year - firstYear) = w
        End Sub
    End Class
End Class
