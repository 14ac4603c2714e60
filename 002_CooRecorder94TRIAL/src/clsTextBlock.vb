' Holds a block of header text as string values looked up by key name. The key list lives in a
' clsTextBlockKeys that is shared by blocks made through newDecHeader or getcopy, while each block
' keeps its own value array. Every read or write goes through the default propertyValue. It
' matches keys case-insensitively, registers unknown keys in the shared list and grows the value
' array to fit. Named properties such as siteId map onto keys. The decode methods fill values from
' RWL header rows or '#'-prefixed comment lines, and the write methods render them as fixed-column
' RWL rows with '####' keyed rows, Heidelberg key=value lines, or a Besancon header.
Partial Friend Class clsTextBlock

    ''' <summary>
    ''' Set only by updateDecHeaderYears; rwlHeaderToWrite writes them in RWL row 2 only when they
    ''' differ, so the default 0 and 0 writes no years.
    ''' </summary>
    Private _firstYear As Integer
    Private _endYear As Integer
    ''' <summary>
    ''' holds the keys
    ''' </summary>
    Private myKeyNamesHolder As clsTextBlockKeys

    ''' <summary>holds the values for each key</summary>
    Private _propertyValue() As String = {}
    ''' <summary>
    ''' Extra slots added beyond the needed size whenever the value array grows, so registering a
    ''' few more keys does not force a ReDim each time.
    ''' </summary>
    Private incrementStep As Integer = 2
    ''' <summary>
    ''' keyNumber is 1-based and maps to array index keyNumber-1. The array grows only when that
    ''' index is past UBound. The new size covers every key in the shared holder plus incrementStep.
    ''' For example, an empty array (UBound -1) with key 1 of 1 gives Math.Max(0, -1) + 2 = 2, so
    ''' slots 0..2.
    ''' </summary>
    Private Sub checkExpandPropertyValues(ByVal keyNumber As Integer)
        If keyNumber - 1 > UBound(_propertyValue) Then
            Dim MaxKeyWantedInArray As Integer = incrementStep + Math.Max(myKeyNamesHolder.propertyKeys() - 1, UBound(_propertyValue))
            Dim oldNewLimit As Integer = UBound(_propertyValue)

            ' ReDim Preserve keeps the existing values. The loop sets only the new slots to "", so
            ' a key registered by another block that shares the holder reads as "" here.
            ReDim Preserve _propertyValue(MaxKeyWantedInArray)
            For i = oldNewLimit + 1 To MaxKeyWantedInArray
                _propertyValue(i) = ""
            Next i
        End If

    End Sub

    ''' <summary>
    ''' With Nothing, the block gets its own empty key set. Otherwise the given set is shared, so
    ''' keys added through any block using it appear in all of them.
    ''' </summary>
    Sub New(ByVal keyHolder As clsTextBlockKeys)
        If keyHolder Is Nothing Then
            keyHolder = New clsTextBlockKeys
        End If
        myKeyNamesHolder = keyHolder
    End Sub
    ''' <summary>
    ''' The new block shares this block's key holder but starts with an empty value array, which
    ''' fills lazily through checkExpandPropertyValues.
    ''' </summary>
    Public Function newDecHeader() As clsTextBlock
        newDecHeader = New clsTextBlock(myKeyNamesHolder)
    End Function
    Public Function propertyKeys() As Integer
        propertyKeys = myKeyNamesHolder.propertyKeys()
    End Function
    Public Function propertyKeysHolder() As clsTextBlockKeys
        propertyKeysHolder = myKeyNamesHolder
    End Function
    Public Function knownKey(ByVal key As String) As Boolean
        knownKey = myKeyNamesHolder.knownKey(key)
    End Function
    Public Function keyNumber(ByVal key As String) As Integer
        keyNumber = myKeyNamesHolder.keyNumber(key)
    End Function
    Public Function propertyKey(ByVal keyNumber As Integer) As String
        propertyKey = myKeyNamesHolder.propertyKey(keyNumber)
    End Function

    ''' <summary>
    ''' get/set value
    ''' if key does not exit in myKeyNames it is added
    ''' </summary>
    ''' <param name="key"></param>
    ''' <remarks></remarks>
    Default Public Property propertyValue(ByVal key As String, Optional append As Boolean = False) As String
        Get
            Dim keyNumberX As Integer
            ' Reading an unknown key is not read-only: keyNumber in the holder appends the key, so
            ' the key list grows and the getter returns "".
            keyNumberX = keyNumber(key)
            checkExpandPropertyValues(keyNumberX)
            propertyValue = _propertyValue(keyNumberX - 1)
        End Get
        Set(ByVal c As String)
            Dim keyNumberX As Integer
            keyNumberX = keyNumber(key)
            checkExpandPropertyValues(keyNumberX)
            Dim index As Integer = keyNumberX - 1
            ' Appending joins with a line break only when a value is already there: "a" then "b"
            ' gives "a" & vbCrLf & "b", while an empty slot just becomes "b".
            If append Then
                If _propertyValue(index) <> "" Then
                    _propertyValue(index) &= vbCrLf
                End If
                _propertyValue(index) &= c
            Else
                _propertyValue(index) = c
            End If
        End Set
    End Property

    ''' <summary>
    ''' Counts filled keys for which isRWLKey holds; niceHeaderInfo switches to RWL layout at 4 or
    ''' more. An error exits with the count reached so far.
    ''' </summary>
    Public Function rwlKeysCount() As Integer
        ' counts how many rwlkeys are filled
        On Error GoTo errHand
        rwlKeysCount = 0
        Dim key As String
        For i = 1 To propertyKeys()
            key = propertyKey(i)
            If isRWLKey(key) AndAlso propertyvalue(key) <> "" Then
                rwlKeysCount += 1
            End If
        Next
errHand:
    End Function

    ''' <summary>
    ''' Empties the values but keeps the keys and the array size, so key numbers stay valid.
    ''' </summary>
    Public Sub clearPropertyvalues()
        For i = 0 To UBound(_propertyValue)
            _propertyValue(i) = ""
        Next
    End Sub
    ''' <summary>
    ''' Trims first and then cuts, so crop("  ABCDEFG ", 3) gives "ABC".
    ''' </summary>
    Private Function crop(ByVal t As String, ByVal maxLng As Integer) As String
        ' returns the first characters of string
        t = Trim(t)
        crop = Mid(t, 1, maxLng)
    End Function
    ''' <summary>
    ''' This and the following named properties store under the key name RWLKey returns for each
    ''' rwlKeyT member, so they share storage with the default indexer and with rwlKeysCount.
    ''' </summary>
    Public Property siteId As String
        Get
            siteId = propertyvalue(RWLKey(rwlKeyT.eSiteId))
        End Get
        Set(ByVal value As String)
            propertyvalue(RWLKey(rwlKeyT.eSiteId)) = value
        End Set
    End Property
    Public Property siteName As String
        Get
            siteName = propertyvalue(RWLKey(rwlKeyT.eLocation))
        End Get
        Set(ByVal value As String)
            propertyvalue(RWLKey(rwlKeyT.eLocation)) = value
        End Set
    End Property
    Public Property speciesCode As String
        Get
            speciesCode = propertyvalue(RWLKey(rwlKeyT.eSpeciesCode))
        End Get
        Set(ByVal value As String)
            propertyvalue(RWLKey(rwlKeyT.eSpeciesCode)) = value
        End Set
    End Property
    Public Property country As String
        Get
            country = propertyvalue(RWLKey(rwlKeyT.eCountry))
        End Get
        Set(ByVal value As String)
            propertyvalue(RWLKey(rwlKeyT.eCountry)) = value
        End Set
    End Property
    Public Property speciesName As String
        Get
            speciesName = propertyvalue(RWLKey(rwlKeyT.eSpeciesName))
        End Get
        Set(ByVal value As String)
            propertyvalue(RWLKey(rwlKeyT.eSpeciesName)) = value
        End Set
    End Property
    Public Property elevation As String
        Get
            elevation = propertyvalue(RWLKey(rwlKeyT.eElev))
        End Get
        Set(ByVal value As String)
            propertyvalue(RWLKey(rwlKeyT.eElev)) = value
        End Set
    End Property
    Public Property LatLong As String
        Get
            LatLong = propertyvalue(RWLKey(rwlKeyT.eLatLong))
        End Get
        Set(ByVal value As String)
            propertyvalue(RWLKey(rwlKeyT.eLatLong)) = value
        End Set
    End Property
    Public Property leadInvestigator As String
        Get
            leadInvestigator = propertyvalue(RWLKey(rwlKeyT.eName))
        End Get
        Set(ByVal value As String)
            propertyvalue(RWLKey(rwlKeyT.eName)) = value
        End Set
    End Property
    Public Property distanceToPith As Double
        ' returns the distance to pith
        Get
            Dim s As String = propertyvalue("DistanceToPith")
            ' An empty or non-numeric stored text reads as 0, so 0 cannot be told apart from a
            ' missing value.
            If isIntOrFloat(s) Then
                distanceToPith = CVal(s)
            Else
                distanceToPith = 0 ' default 
            End If
        End Get
        Set(ByVal value As Double)
            ' Kept with 2 decimals, e.g. 12.3456 is stored as "12.35".
            propertyvalue("DistanceToPith") = CRound(value, 2)
        End Set
    End Property
    Public ReadOnly Property yearsToPith As Integer
        ' returns the number of years to pith
        Get
            Dim s As String = propertyvalue("YearsToPith")
            ' Text that isDigits rejects, such as "" or "12.5", gives 0; accepted text is
            ' converted to Integer implicitly.
            If isDigits(s) Then
                yearsToPith = s
            Else
                yearsToPith = 0 ' default 
            End If
        End Get

    End Property
    Public Property comment(Optional ByVal doAppend As Boolean = False) As String
        Get
            comment = propertyvalue("Comment")
        End Get
        Set(ByVal value As String)
            ' With doAppend True, the value is added as a new line under the existing comment
            ' instead of replacing it.
            propertyvalue("Comment", doAppend) = value
        End Set
    End Property
    Public Sub takeCareOfRWLComment(ByVal intext As String, ByVal headerLines As Integer)
        Dim t As String = RTrim(intext)
        Dim isKeyedInfo As Boolean = False
        ' Columns 9-12 being "####" matches the prefix rwlHeaderCommentToWrite writes: six site-id
        ' columns, two spaces, "####", one space. Mid(t, 14) therefore drops the prefix and keeps
        ' the keyed text.
        If Mid(t, 9, 4) = "####" Then
            ' the brother has entered this comment in the rwlHeader-row 3: take this command out
            t = Mid(t, 14)
            isKeyedInfo = True ' it was a command
        ElseIf Mid(t, 1, 1) = "#" Then
            ' not verified if it is a comment, but take out the # anyway 
            t = Mid(t, 2)
            isKeyedInfo = True
        End If
        t = Replace(t, vbTab, " ")
        ' Only the first three header lines without a '#' marker are parsed as fixed-column RWL
        ' rows; anything later or marked goes to decodeKeyedInfoAndComments.
        If headerLines <= 3 And Not isKeyedInfo Then
            decode_RWL_Header(t)
        Else
            decodeKeyedInfoAndComments(t)
        End If
    End Sub

    Public Function decode_RWL_Header(ByVal rwlHeader As String) As Boolean
        On Error GoTo errHand
        Dim rowt As String
        Dim rowta() As String = {}
        Dim rowCount As Integer = 0
        decode_RWL_Header = False
        ' getRowsFromMultiRowString fills rowta from index 1 and sets rowCount, which the loop
        ' below relies on.
        Call getRowsFromMultiRowString(rwlHeader, rowta, rowCount)
        ' codeNumber is a string, not number
        Dim codeNumber As String = ""
        For i = 1 To rowCount
            rowt = rowta(i)
            ' Columns 7-9 hold the row code, so site "ABC123" followed by " 1 " selects the first
            ' case.
            codeNumber = Mid(rowt, 7, 3)
            Select Case codeNumber
                Case " 1 "
                    ' Row 1 layout: site id in columns 1-6, site name in 10-61, species code in
                    ' 62-65; the same columns are written by rwlHeaderToWrite.
                    siteId = Trim(Mid(rowt, 1, 6))
                    siteName = Trim(Mid(rowt, 10, 52))
                    speciesCode = Trim(Mid(rowt, 62, 4))
                    decode_RWL_Header = True
                Case " 2 "
                    ' Row 2 layout: country 10-22, species name 23-40, elevation 41-45, lat/long
                    ' 48-58. Any years after column 66 are not read back.
                    country = Trim(Mid(rowt, 10, 13))
                    speciesName = Trim(Mid(rowt, 23, 18))
                    elevation = Trim(Mid(rowt, 41, 5))
                    LatLong = Trim(Mid(rowt, 48, 11))
                    decode_RWL_Header = True
                Case " 3 "
                    ' Row 3 holds the lead investigator in columns 10-72.
                    leadInvestigator = Trim(Mid(rowt, 10, 63))
                    decode_RWL_Header = True
                Case Else
                    ' Rows without a code 1-3 are appended to the comment as separate lines and do
                    ' not set the True result.
                    comment(True) = Trim(rowt)
            End Select
        Next i
' An error jumps here, keeping the fields already set and whatever result had been assigned.
errHand:
    End Function
    Private Function removeCommentTagsFromValue(ByVal t As String) As String
        t = Trim(t)
        ' Strips repeated leading "COMMENT=" tags case-insensitively: " comment=Comment= x"
        ' becomes "x". Text of 8 or fewer characters is returned trimmed but untouched, so
        ' "COMMENT=" alone stays.
        Do Until t.Length <= 8 OrElse UCase(Mid(t, 1, 8)) <> "COMMENT="
            t = Trim(Mid(t, 9))
        Loop
        removeCommentTagsFromValue = t
    End Function
    ''' <summary>
    ''' Encodes as keyedInfo format.
    ''' </summary>
    ''' <remarks>For example input: 
    ''' SITENAME=ikiaslsdfjl; CODE=BTW
    ''' would be converted to 
    ''' SiteName="ikiasld'fIJ"
    ''' Code="BTW"</remarks>
    Public Function encodeAsKeyedInfoNice(ByVal includeRwlAttributes As Boolean) As String
        ' Leaves out the keys for which isSyreniaTag holds.
        encodeAsKeyedInfoNice = encodeAsKeyedInfo(includeRwlAttributes, "", False)
    End Function
    ''' <summary>
    ''' Encodes as keyedInfo format.
    ''' </summary>
    ''' <remarks>For example input: 
    ''' SITENAME=ikiaslsdfjl; CODE=BTW
    ''' would be converted to 
    ''' SiteName="ikiasld'fIJ"
    ''' Code="BTW"</remarks>
    Public Function encodeAsKeyedInfo(ByVal includeRwlAttributes As Boolean) As String
        encodeAsKeyedInfo = encodeAsKeyedInfo(includeRwlAttributes, "", True)
    End Function
    ''' <summary>
    ''' Encodes as keyedInfo format.
    ''' </summary>
    ''' <remarks>For example input: 
    ''' SITENAME=ikiaslsdfjl; CODE=BTW
    ''' would be converted to 
    ''' SiteName="ikiasld'fIJ"
    ''' Code="BTW"</remarks>
    Public Function encodeAsKeyedInfo(ByVal includeRwlAttributes As Boolean, ByVal prefixString As String) As String
        encodeAsKeyedInfo = encodeAsKeyedInfo(includeRwlAttributes, prefixString, True)
    End Function


    ''' <summary>
    ''' Encodes as keyedInfo format.
    ''' </summary>
    ''' <remarks>For example input: 
    ''' SITENAME=ikiaslsdfjl; CODE=BTW
    ''' would be converted to 
    ''' SiteName="ikiasld'fIJ"
    ''' Code="BTW"</remarks>
    Public Function encodeAsKeyedInfo(ByVal includeRwlAttributes As Boolean, ByVal prefixString As String, ByVal withSyreniaTags As Boolean) As String
        ' encodes the objects info as keyedInfo
        Dim outs As String = ""
        ' The non-Syrenia keys come first and the Syrenia keys follow on a new line. A trailing
        ' line break is added only when something was produced.
        outs = buildKeysAndValues(includeRwlAttributes, False)
        If withSyreniaTags Then
            If outs <> "" Then
                outs &= vbCrLf
            End If
            outs &= buildKeysAndValues(includeRwlAttributes, True)
        End If
        If outs <> "" Then
            outs &= vbCrLf
        End If
        ' With a prefix, the text is split into rows and each row gets the prefix;
        ' rwlHeaderCommentToWrite uses this to mark every keyed row for takeCareOfRWLComment.
        If prefixString <> "" Then
            Dim s() As String = {}
            Dim count As Integer = 0
            getRowsFromMultiRowString(outs, s, count)
            outs = ""
            For i As Integer = 1 To count
                If outs <> "" Then
                    outs &= vbCrLf
                End If
                outs &= prefixString & s(i)
            Next
        End If
        encodeAsKeyedInfo = outs
    End Function

    ''' <summary>
    ''' Produces only keys whose isSyreniaTag result equals onlySyreniaTags. The comment value
    ''' goes first, as it stands.
    ''' </summary>
    Private Function buildKeysAndValues(ByVal includeRwlAttributes As Boolean, ByVal onlySyreniaTags As Boolean) As String
        ' returns the info as keys = value
        Dim outs, outsEntry, outsThis As String
        outs = ""
        outsEntry = ""
        Dim isComment As Boolean, key As String
        Dim i As Integer
        Dim value As String
        Dim s As String = ""
        Dim s2 As String = ""
        For i = 1 To propertyKeys()
            key = propertyKey(i)
            If isSyreniaTag(key) = onlySyreniaTags Then
                isComment = (UCase(key) = "COMMENT")
                value = propertyvalue(key)
                ' Empty values are always skipped, and keys for which isRWLKey holds are skipped
                ' unless includeRwlAttributes is True.
                If value <> "" And (includeRwlAttributes OrElse Not isRWLKey(key)) Then
                    If isComment Then
                        outsEntry = value
                    Else
                        s2 = key & "=" & value & "; "
                        ' Entries are packed into lines of about 70 characters. A full line is
                        ' flushed before adding an entry that would push it past 70. For example,
                        ' 60 characters plus "Elev=1200; " (11) gives 71, which starts a new line.
                        ' A single entry longer than 70 still gets a line of its own.
                        If s.Length > 0 And (s.Length + s2.Length > 70) Then
                            If outs <> "" Then
                                outs &= vbCrLf
                            End If
                            outs &= s
                            s = ""
                        End If
                        s &= s2
                    End If
                End If
            End If
        Next
        outsThis = ""
        ' After the loop the unflushed last line is joined on, then the comment text is put ahead
        ' of all key lines with a line break only if both exist.
        If outs <> "" And s <> "" Then
            outsThis = vbCrLf
        End If
        outs = outs & outsThis & s
        outsThis = ""
        If outsEntry <> "" And outs <> "" Then
            outsThis = vbCrLf
        End If
        buildKeysAndValues = outsEntry & outsThis & outs
    End Function
    Private Function valueToString(ByVal aObject As Object) As String
        ' Strings pass through as they are, Dates and Booleans use their own string conversion,
        ' and every other type goes through CVal.
        If TypeOf (aObject) Is String Then
            valueToString = aObject
        ElseIf TypeOf (aObject) Is Date Then
            valueToString = aObject.ToString()
        ElseIf TypeOf (aObject) Is Boolean Then
            valueToString = Convert.ToString(aObject)
        Else
            valueToString = CVal(aObject)
        End If
    End Function

    Public Function rwlHeaderAllToWrite() As String
        ' returns the all headerLines of object
        Dim theOut As String = rwlHeaderToWrite()
        Dim toCom As String = rwlHeaderCommentToWrite()
        ' The fixed rows and the keyed comment rows are joined with a line break only when both
        ' are non-empty.
        Dim dd As String = IIf(theOut <> "" And toCom <> "", vbCrLf, "").ToString
        rwlHeaderAllToWrite = theOut & dd & toCom
    End Function
    Public Function rwlHeaderToWrite() As String
        ' returns the propertyvalue of object as _
        ' set of 3 rwlheaderlines 
        Dim addThis As String = ""
        rwlHeaderToWrite = ""

        ' Mid caps the id at 6 characters and trailFill pads it to 6, because trailFill never
        ' shortens text; the row code then always starts at column 7.
        Dim site_id As String = trailFill(Mid(siteId, 1, 6), 6)
        ' The site name is cut to 52 and padded to 52, so the species code always starts at column
        ' 62; the species code is written uncut.
        rwlHeaderToWrite = site_id & " 1 " & trailFill(Mid(siteName, 1, 52), 52) & speciesCode
        Dim clat As String
        Dim elev As String
        Dim countryt As String
        Dim speciest As String
        Dim leaderT As String
        countryt = Mid(country, 1, 13)
        speciest = Mid(speciesName, 1, 18)
        elev = Mid(elevation, 1, 5)
        clat = Mid(LatLong, 1, 11)

        ' Each field is cut with Mid before padding to keep later columns fixed. Elevation goes
        ' through frontFill with width 5, then two spaces put lat/long at column 48. The years are
        ' appended after 8 spaces only when _firstYear and _endYear differ, each through frontFill
        ' with width 5.
        addThis = site_id & " 2 " & trailFill(countryt, 13) & _
                                trailFill(speciest, 18) & _
                                frontFill(elev, 5) & "  " & _
                                trailFill(clat, 11) & Space(8) & _
                                IIf(_endYear <> _firstYear, frontFill(_firstYear, 5) & frontFill(_endYear, 5), "").ToString
        rwlHeaderToWrite &= vbCrLf & addThis

        ' Row 3 is cut to 63 characters but not padded, so its length varies.
        leaderT = Mid(leadInvestigator, 1, 63)
        addThis = site_id & " 3 " & leaderT
        rwlHeaderToWrite &= vbCrLf & addThis
    End Function
    Public Function rwlHeaderCommentToWrite() As String
        rwlHeaderCommentToWrite = ""
        Dim addThis As String
        Dim site_id As String = trailFill(Mid(siteId, 1, 6), 6)
        ' The prefix puts "####" at columns 9-12, which takeCareOfRWLComment tests when reading
        ' the file back.
        Dim preFix As String = site_id & "  #### "
        ' RWL keys are left out because the fixed rows already carry them; Syrenia tags are
        ' included through the two-argument overload.
        addThis = encodeAsKeyedInfo(False, preFix)
        rwlHeaderCommentToWrite = addThis
    End Function

    Public Function HeidelbergSampleHeaderToWrite(ByVal insert_Id As String, ByVal insert_endYear As String, ByVal insert_Length As String, ByVal withComments As Boolean) As String
        ' The four lines are built only from the arguments; no stored key is written here.
        Dim theOut As String = "HEADER:" ' no comment in header, reserved for filename
        theOut &= vbCrLf & "KeyCode=" & insert_Id
        theOut &= vbCrLf & "Length=" & insert_Length
        theOut &= vbCrLf & "DateEnd=" & insert_endYear

        HeidelbergSampleHeaderToWrite = theOut

    End Function
    Public Function HeidelbergInfoToWrite(ByVal withMultiSampleIntroHeader As Boolean, ByVal woodTypeName As String) As String
        On Error GoTo err_Handler
        Dim key As String
        Dim theOut As String = ""
        ' A non-empty woodTypeName is written first as Seasonwood. Then every non-empty
        ' non-comment key follows one per line, with no filtering of RWL keys or Syrenia tags.
        If woodTypeName <> "" Then
            theOut &= "Seasonwood=" & woodTypeName
        End If
        Dim valueOut As String = ""
        For i = 1 To propertyKeys()
            key = propertyKey(i)
            If UCase(key) = "COMMENT" Then
                ' The comment is held back so it is written after all other keys.
                valueOut = propertyvalue(key)
            Else
                If propertyvalue(key) <> "" Then
                    If theOut <> "" Then
                        theOut &= vbCrLf
                    End If
                    theOut &= key & "=" & propertyvalue(key)
                End If
            End If
        Next i
        If valueOut <> "" Then
            ' must add it as a row
            Dim r() As String = {}
            Dim rCount As Integer = 0
            ' A multi-line comment becomes one "Comment=" line per row, so a line break never
            ' falls inside a value.
            getRowsFromMultiRowString(valueOut, r, rCount)
            For i = 1 To rCount
                If theOut <> "" Then
                    theOut &= vbCrLf
                End If
                theOut &= "Comment=" & r(i)
            Next
        End If
        ' The intro header with Length=0 is added only when there is content to introduce.
        If withMultiSampleIntroHeader And theOut <> "" Then
            theOut = "HEADER:" & vbCrLf & "Length=0" & vbCrLf & theOut
        End If
        HeidelbergInfoToWrite = theOut
err_Handler:
    End Function

    Public Function rwlHeaderInfo() As String
        ' reports the rwlheader in one string
        Dim s() As String
        Dim theString As String
        Dim rwlHeader As String
        Dim isComment As Boolean
        Dim key, value, outsEntry, outsThis As String
        Dim lineCount As Integer
        rwlHeader = rwlHeaderToWrite()
        s = {}
        lineCount = 0
        Call getRowsFromMultiRowString(rwlHeader, s, lineCount)
        theString = ""
        outsEntry = ""
        For i = 1 To lineCount
            ' Row 2 is always kept. Rows 1 and 3 are kept only if text follows the site id, so an
            ' empty investigator ("ABC123 3 ") drops row 3.
            If i = 2 OrElse Trim(Mid(s(i), 9)) <> "" Then
                outsEntry = s(i)
            End If
            If theString <> "" And outsEntry <> "" Then
                theString &= vbCrLf
            End If
            theString &= outsEntry
            outsEntry = ""
        Next
        Dim comString As String = ""
        comString = comment
        outsThis = ""
        If theString <> "" And comString <> "" Then
            outsThis = vbCrLf
        End If
        theString = theString & outsThis & comString
        Dim outs As String = ""
        outsEntry = ""
        With Me
            For i = 1 To propertyKeys()
                key = propertyKey(i)
                value = .propertyvalue(key)
                isComment = (UCase(key) = "COMMENT")
                If Not isComment And value <> "" Then
                    If Not isRWLKey(key) Then
                        ' This packing breaks only after the current line already exceeds 70
                        ' characters (text after the last vbLf), so lines can run longer than in
                        ' buildKeysAndValues.
                        If Len(outs) - InStrRev(outs, vbLf) > 70 Then
                            outs &= vbCrLf
                        End If
                        outs &= key & "=" & value & "; "

                    End If
                End If
            Next i
        End With

        outsThis = ""
        If theString <> "" And outs <> "" Then
            outsThis = vbCrLf
        End If
        theString = theString & outsThis & outs
        rwlHeaderInfo = theString
    End Function
    Public Function niceHeaderInfo() As String
        ' returns a header info in nice format
        If rwlKeysCount() >= 4 Then
            niceHeaderInfo = rwlHeaderInfo()
        Else
            niceHeaderInfo = encodeAsKeyedInfoNice(True)
        End If
    End Function

    ''' <summary>
    ''' Stores the years that rwlHeaderToWrite puts in row 2; the result is always True.
    ''' </summary>
    Public Function updateDecHeaderYears(ByVal newFirstYear As Integer, ByVal newEndYear As Integer) As Boolean
        _firstYear = newFirstYear
        _endYear = newEndYear
        updateDecHeaderYears = True
    End Function
    Public Function firstYear() As Integer
        firstYear = _firstYear
    End Function
    Public Function endYear() As Integer
        endYear = _endYear
    End Function
    Public Function getcopy() As clsTextBlock
        ' returns a full copy of object
        getcopy = MemberwiseClone()

        With getcopy
            ' An empty array has UBound -1, which yields an empty array and no loop passes.
            Dim keyCount As Integer = UBound(_propertyValue)
            ReDim ._propertyValue(keyCount)
            For i = 0 To keyCount
                ._propertyValue(i) = _propertyValue(i)
            Next i
        End With ' getcopy
    End Function
    Public Sub makeEmpty()
        ' set properties to default
        Me.clearPropertyvalues()

    End Sub

    Public Function commentIsEmpty() As Boolean
        commentIsEmpty = (comment() = "")

    End Function
    Public Function memberInfo() As String
        Dim s As String = comment()
        ' Line breaks become "/" and the result is cut to 70 characters, so "a" & vbCrLf & "b"
        ' gives "a/b".
        Dim r As String = Replace(s, vbCrLf, "/")
        memberInfo = Mid(r, 1, 70)
    End Function
    ''' <summary>Returns a besancon format site header.</summary>
    ''' <param name="insert_Id">Used if cybistag name is not given.</param>
    '''<param name="insert_endYear">Last year of the series.</param>
    ''' <param name="insert_Length">Number of years</param>
    Public Function makeBesanconHeader(ByVal insert_Id As String, ByVal insert_endYear As String, ByVal insert_Length As String, ByVal woodTypeName As String) As String
        Dim InsertName As String = propertyvalue(nameTag)
        ' Spaces are removed from the stored name, and it falls back to insert_Id when empty.
        InsertName = Replace(InsertName, " ", "")
        '— heading line    2 dashes, 2 spaces, the core ‘number’ as given in the intro (site number) and optionally a more 
        'descriptive name, then 2 spaces and 2 hyphens. Long names can be wrapped around into several lines.
        ' New line for series position and length
        'The paragraph must begin with a full stop (.) and a space. After that, the information required is added using 2 spaces to create an indent:
        '. series-ID
        'Series position — i.e. first year of series.
        'Series length — i.e. number of years in series
        '  position:  year
        '  longueur:  year
        '  fin:       year
        '  origine:   year
        '  terme:     year
        If InsertName = "" Then InsertName = insert_Id
        ' With insert_Id "AB12" and name "Oak1", the heading is a line break, "  -- AB12  Oak1 --"
        ' and another line break. The name is omitted when it equals the id.
        Dim headerLine As String = vbCrLf & "  " & "-- " & insert_Id
        If InsertName <> insert_Id Then
            headerLine &= "  " & InsertName
        End If
        headerLine &= " --" & vbCrLf

        Dim endYearAsNum As Integer
        Dim isTrimmingStuff As Boolean = False
        Dim addThis As String = ""
        Dim aTagName As String
        ' add heading information
        addThis = ""
        insertTagValue("  ", "KeyCode", insert_Id, addThis)
        insertTagValue("  ", "Length", insert_Length, addThis)
        insertTagValue("  ", "DateEnd", insert_endYear, addThis)
        ' A given woodTypeName replaces any stored Seasonwood value, which the loop then skips so
        ' only one Seasonwood line appears.
        If woodTypeName <> "" Then
            insertTagValue("  ", "Seasonwood", woodTypeName, addThis)
            isTrimmingStuff = True
        End If

        Dim uCaseTagName As String = ""

        Dim tagValue As String = ""
        aTagName = ""
        For i = 1 To propertyKeys()
            aTagName = propertyKey(i)
            uCaseTagName = UCase(aTagName)
            tagValue = Me.propertyvalue(aTagName)
            Select Case uCaseTagName
                Case "SEASONWOOD"
                    If tagValue <> "" And Not isTrimmingStuff Then
                        insertTagValue("  ", aTagName, tagValue, addThis)
                    End If
                Case "COMMENT"
                    Dim x() As String = Nothing
                    Dim y As Integer = 0
                    ' Each comment row is written as its own "Comment=" line.
                    getRowsFromMultiRowString(tagValue, x, y)
                    For j As Integer = 1 To y
                        insertTagValue("  ", "Comment", x(j), addThis)
                    Next
                Case Else
                    If tagValue <> "" Then
                        insertTagValue("  ", aTagName, tagValue, addThis)
                    End If
            End Select
        Next i
        ' add part to make everything similar
        Dim remainder As String = ""
        If addThis <> "" Then
            remainder &= addThis & vbCrLf
        End If
        'make series part
        Dim ttt As String = ""
        Dim obsAllFrom As Integer

        With Me
            ' CInt throws on non-numeric insert_endYear or insert_Length, and no handler catches
            ' it. With end 2005 and length 156, position and origine are 2005 - 156 + 1 = 1850.
            endYearAsNum = CInt(insert_endYear)
            obsAllFrom = endYearAsNum - CInt(insert_Length) + 1
            ttt = ". " & InsertName & vbCrLf
            ttt &= "  longueur: " & insert_Length & vbCrLf
            ttt &= "  position: " & obsAllFrom.ToString & vbCrLf
            ttt &= "  fin: " & endYearAsNum.ToString & vbCrLf
            ttt &= "  origine: " & obsAllFrom.ToString & vbCrLf
            ttt &= "  terme: " & endYearAsNum.ToString & vbCrLf

        End With
        ' Tag lines follow the heading, then a blank line, then the series block starting with ".
        ' " and the name.
        makeBesanconHeader = headerLine & remainder & vbCrLf & ttt
    End Function
    ''' <summary>
    ''' Appends one "leader key=value" line to extraTags, with a line break only between lines, so
    ''' the first line has none before it.
    ''' </summary>
    Private Sub insertTagValue(ByVal leader As String, ByVal aTagName As String, ByVal newValue As String, ByRef extraTags As String)
        If extraTags <> "" Then
            extraTags &= vbCrLf
        End If
        extraTags &= leader & aTagName & "=" & newValue
    End Sub

    ''' <summary>
    ''' Pads on the right only and never truncates: trailFill("AB", 6) gives "AB" plus four spaces,
    ''' and a txt of 6 or more characters, or n of 0 or less, comes back unchanged.
    ''' </summary>
    Public Function trailFill(ByVal txt As String, ByVal n As Integer, Optional ByVal c As Char = " "c) As String
        ' returns txt filled to n characters
        On Error GoTo errhand
        If n > Len(txt) Then
            trailFill = txt & New String(c, n - Len(txt))
        Else
            trailFill = txt
        End If
        Exit Function
' Any error returns txt unpadded.
errhand:
        trailFill = txt
    End Function

End Class
