' Keeps a sample's header as named text values and converts it to and from several text layouts:
' fixed-column RWL rows, "####"-prefixed keyed comment rows, "key=value; " lists, Heidelberg tag
' lines and the makeBesanconHeader block. Key names live in a clsTextBlockKeys holder. It gives
' out one-based numbers case-insensitively and adds any unknown name the first time it is looked
' up. Each clsTextBlock keeps only a value array indexed by key number minus one. It grows that
' array lazily, because blocks made by newDecHeader, getcopy or copyDecHeader share one holder and
' can see numbers added through the others. For incoming header text, takeCareOfRWLComment chooses
' between decode_RWL_Header and decodeKeyedInfoAndComments, which read back the columns and "####"
' marker that rwlHeaderToWrite and rwlHeaderCommentToWrite write. Years stored by
' updateDecHeaderYears feed rwlHeaderToWrite and datedInfo.
Partial Friend Class clsTextBlock

    ''' <summary>
    ''' First and last year of the sample, set only through updateDecHeaderYears. rwlHeaderToWrite
    ''' writes them on row 2 only when they differ, so the default 0 and 0 writes no years.
    ''' </summary>
    Private _firstYear As Integer
    Private _endYear As Integer

    ''' <summary>
    ''' Key-name table, possibly shared with other blocks made by newDecHeader, getcopy or
    ''' copyDecHeader. A key added through any of them gets a number in all of them.
    ''' </summary>
    Private myKeyNamesHolder As clsTextBlockKeys
    ''' <summary>
    ''' The value for key number n sits at index n - 1. The array can be shorter than the key count,
    ''' because the shared holder may have gained keys elsewhere; checkExpandPropertyValues fills
    ''' that gap with empty strings on demand.
    ''' </summary>
    Private _propertyValue() As String = New String() {}

    ''' <summary>
    ''' Spare slots added beyond the highest needed index on each growth, so a run of new keys does
    ''' not resize the array every time.
    ''' </summary>
    Private incrementStep As Integer = 2
    ''' <summary>
    ''' Grows _propertyValue only when keyNumber lies past its end; the new upper index is
    ''' incrementStep plus the larger of the last key index and the last array index, and new slots
    ''' get "". Example: an empty array and key number 1 give step2 = 2 + max(0, -1) = 2, so indices
    ''' 0 to 2; key number 4 later gives 2 + max(3, 2) = 5.
    ''' </summary>
    Private Sub checkExpandPropertyValues(ByVal keyNumber As Integer)
        Dim lastIndex As Integer = _propertyValue.Length - 1
        Dim step2 As Integer
        If keyNumber - 1 > lastIndex Then
            ' we tried accessing a value out of the range as determined by key names.
            step2 = incrementStep + Math.Max(myKeyNamesHolder.propertyKeys() - 1, _propertyValue.Length - 1)
            ReDim Preserve _propertyValue(step2)
            Dim i As Integer
            For i = lastIndex + 1 To step2
                _propertyValue(i) = ""
            Next i
        End If
    End Sub
    ''' <summary>
    ''' A Nothing holder is replaced by a fresh empty one; any other holder is kept by reference, so
    ''' blocks built from the same holder share key numbers.
    ''' </summary>
    Public Sub New(ByVal keyHolder As clsTextBlockKeys)
        If keyHolder Is Nothing Then
            keyHolder = New clsTextBlockKeys()
        End If
        myKeyNamesHolder = keyHolder
    End Sub
    ''' <summary>
    ''' Returns an empty block sharing this block's key holder, so key numbers mean the same in
    ''' both.
    ''' </summary>
    Public Function newDecHeader() As clsTextBlock
        Return (New clsTextBlock(myKeyNamesHolder))
    End Function
    Public Function propertyKeys() As Integer
        Return myKeyNamesHolder.propertyKeys()
    End Function
    ''' <summary>
    ''' Returns the shared holder itself; renaming a key through it renames it for every block that
    ''' uses the holder.
    ''' </summary>
    Public Function propertyKeysHolder() As clsTextBlockKeys
        Return myKeyNamesHolder
    End Function
    ''' <summary>
    ''' Unlike keyNumber, this lookup never adds the key.
    ''' </summary>
    Public Function knownKey(ByVal key As String) As Boolean
        Return myKeyNamesHolder.knownKey(key)
    End Function
    ''' <summary>
    ''' Case-insensitive lookup. A new name is registered in the shared holder and gets the next
    ''' number, so any name passed here becomes a key.
    ''' </summary>
    Public Function keyNumber(ByVal key As String) As Integer
        Return myKeyNamesHolder.keyNumber(key)
    End Function
    Public Function propertyKey(ByVal keyNumber As Integer) As String
        Return myKeyNamesHolder.propertyKey(keyNumber)
    End Function
    ''' <summary>
    ''' Default indexer. Get and set both go through keyNumber, so reading an unknown key registers
    ''' it and returns "". With append set, a non-empty existing value gets the new text on a new
    ''' line: "a" then "b" gives "a", CRLF, "b".
    ''' </summary>
    Default Public Overloads Property propertyValue(ByVal key As String, _
                                   Optional ByVal append As Boolean = False) As String
        Get
            Dim keyNum As Integer = Me.keyNumber(key)
            checkExpandPropertyValues(keyNum)
            propertyValue = _propertyValue(keyNum - 1)
        End Get
        Set(ByVal Value As String)
            ' Any runtime error during the set jumps to errHandler and the setter ends without
            ' raising.
            On Error GoTo errHandler
            Dim keyNum As Integer = Me.keyNumber(key)
            Dim vindex As Integer
            checkExpandPropertyValues(keyNum)
            vindex = keyNum - 1
            If append Then
                If _propertyValue(vindex) <> "" Then ' there already is a value
                    _propertyValue(vindex) &= vbCrLf
                End If
                _propertyValue(vindex) &= Value
            Else
                _propertyValue(vindex) = Value
            End If
errHandler:
        End Set
    End Property
    ''' <summary>
    ''' Counts RWL keys that hold a non-empty value; niceHeaderInfo uses the count to choose the
    ''' fixed-row layout. An error jumps to finish, which returns 0.
    ''' </summary>
    Public Function rwlKeysCount() As Integer
        On Error GoTo finish
        Dim s As String
        Dim count As Integer = 0
        Dim i As Integer
        For i = 1 To propertyKeys()
            s = propertyKey(i)
            If isRWLKey(s) Then
                If propertyValue(s, False) <> "" Then
                    count += 1
                End If
            End If
        Next i
        Return count
finish:
    End Function
    ''' <summary>
    ''' Example: "  abcdef " with maxLng 3 gives "abc".
    ''' </summary>
    Private Function crop(ByVal t As String, ByVal maxLng As Integer) As String
        t = Trim(t)
        Return (Mid(t, 1, maxLng))
        ' trims and crops a text string to the needed maximum length.
    End Function
    ' The below properties are mostly there to save on indexed access (speed)
    Public Property siteId() As String
        Get
            ' Each of these accessors maps one rwlKeyT entry to its key name through RWLKey and
            ' uses the default indexer, so the key is registered on first use.
            Return (propertyValue(RWLKey(rwlKeyT.eSiteId)))
        End Get
        Set(ByVal Value As String)
            propertyValue(RWLKey(rwlKeyT.eSiteId)) = Value
        End Set
    End Property
    Public Property siteName() As String
        Get
            Return (propertyValue(RWLKey(rwlKeyT.eLocation)))
        End Get
        Set(ByVal Value As String)
            propertyValue(RWLKey(rwlKeyT.eLocation)) = Value
        End Set
    End Property

    Public Property speciesCode() As String
        Get
            Return (propertyValue(RWLKey(rwlKeyT.eSpeciesCode)))
        End Get
        Set(ByVal Value As String)
            propertyValue(RWLKey(rwlKeyT.eSpeciesCode)) = Value
        End Set
    End Property
    Public Property country() As String
        Get
            Return (propertyValue(RWLKey(rwlKeyT.eCountry)))
        End Get
        Set(ByVal Value As String)
            propertyValue(RWLKey(rwlKeyT.eCountry)) = Value
        End Set
    End Property
    Public Property speciesName() As String
        Get
            Return (propertyValue(RWLKey(rwlKeyT.eSpeciesName)))
        End Get
        Set(ByVal Value As String)
            propertyValue(RWLKey(rwlKeyT.eSpeciesName)) = Value
        End Set
    End Property

    Public Property elevation() As String

        Get
            Return (propertyValue(RWLKey(rwlKeyT.eElev)))
        End Get
        Set(ByVal Value As String)
            propertyValue(RWLKey(rwlKeyT.eElev)) = Value
        End Set
    End Property

    Public Property LatLong() As String
        Get
            Return (propertyValue(RWLKey(rwlKeyT.eLatLong)))
        End Get
        Set(ByVal Value As String)
            propertyValue(RWLKey(rwlKeyT.eLatLong)) = Value
        End Set
    End Property

    Public Property leadInvestigator() As String
        Get
            Return (propertyValue(RWLKey(rwlKeyT.eName)))
        End Get
        Set(ByVal Value As String)
            propertyValue(RWLKey(rwlKeyT.eName)) = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the stored text only when isIntOrFloat accepts it, otherwise ""; the stored value is
    ''' left unchanged.
    ''' </summary>
    Public ReadOnly Property distanceToPith() As String
        Get
            Dim D As String
            D = propertyValue(distanceToPithTag)
            If isIntOrFloat(D) Then
                Return (D)
            Else
                Return ("")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same filter as distanceToPith but with isDigits, so only digit text passes.
    ''' </summary>
    Public ReadOnly Property yearsToPith() As String
        Get
            Dim Y As String
            Y = propertyValue(yearsToPithTag)
            If isDigits(Y) Then
                Return (Y)
            Else
                Return ("")
            End If
        End Get
    End Property
    ''' <summary>
    ''' doAppend matters only when setting. It is passed on as the indexer's append flag, which puts
    ''' the new text on a new line after the existing comment.
    ''' </summary>
    Public Overloads Property comment(Optional ByVal doAppend As Boolean = False) As String

        Get
            Return (propertyValue(RWLKey(rwlKeyT.eComment)))
        End Get
        Set(ByVal Value As String)
            propertyValue(RWLKey(rwlKeyT.eComment), doAppend) = Value
        End Set
    End Property
    ''' <summary>
    ''' Clears values but leaves every key registered, since the keys live in the shared holder. The
    ''' bound is the smaller of key count and array length, because the array may be shorter than
    ''' the holder's key list.
    ''' </summary>
    Public Sub clearPropertyvalues()
        Dim i As Integer
        For i = 0 To Math.Min(propertyKeys(), _propertyValue.Length) - 1
            _propertyValue(i) = ""
        Next i
    End Sub
    ''' <summary>
    ''' Walks every rwlKeyT value from eSiteId to eName in enum order, so the set of cleared keys
    ''' follows that ordering.
    ''' </summary>
    Public Sub clearRWLPropertyvalues()
        Dim i As rwlKeyT
        ' Only the RWL header fields are cleared; the comment and the other keys stay.
        For i = rwlKeyT.eSiteId To rwlKeyT.eName
            propertyValue(RWLKey(i)) = ""
        Next i
    End Sub
    ''' <summary>
    ''' Adds another header to this one: keys without a value here take the other's value, and the
    ''' other's comment is appended to this comment.
    ''' </summary>
    Public Sub addTextBlock(ByVal other As clsTextBlock)
        Dim i As Integer
        Dim key, v As String
        ' Reading and writing the other block's key names through this block's indexer registers
        ' each name in this block's holder if it is missing there.
        For i = 1 To other.propertyKeys()
            key = other.propertyKey(i)
            v = other.propertyValue(key, False)
            If v <> "" Then
                ' Comments are merged by appending. Every other key only fills an empty slot, so
                ' values already here win.
                If UCase(key) = RWLKey(rwlKeyT.eComment) Then
                    comment(True) = v
                ElseIf propertyValue(key, False) = "" Then
                    propertyValue(key) = v
                End If
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Marks the header with this program's version and licensee before it is written to a file.
    ''' CDendroAndLicenseInfo reads them back.
    ''' </summary>
    Public Sub setOutputlicenseInfo()
        ' Writes the version and registered user id under CDendroTag and licenseTag;
        ' resetOutputlicenseInfo blanks both again.
        propertyValue(CDendroTag) = frmAbout.CDendroVersion()
        propertyValue(licenseTag) = frmRegister.regUserId
    End Sub
    Public Sub resetOutputlicenseInfo()
        propertyValue(CDendroTag) = ""
        propertyValue(licenseTag) = ""
    End Sub
    ''' <summary>
    ''' The inverse of encodeAsKeyedInfo, also used for header lines read from files. Each row of
    ''' "Key=Value" pairs separated by ";" sets those keys. A row starting with "COMMENT=", or
    ''' holding anything else, is appended to the comment as a line of its own.
    ''' </summary>
    Public Sub decodeKeyedInfoAndComments(ByVal s As String)
        Dim rows() As String = New String() {}
        Dim nRows As Integer = 0
        Dim pairs() As String
        Dim t, key, v As String
        Dim r, i, p As Integer
        Dim keyed As Boolean
        ' Rows are read as rows(1) to rows(nRows).
        getRowsFromMultiRowString(s, rows, nRows)
        For r = 1 To nRows
            t = Trim(rows(r))
            pairs = Split(t, ";")
            ' A row starts as keyed only when it is non-empty and does not begin with COMMENT= in
            ' any case; the loop below may still demote it.
            keyed = t <> "" AndAlso UCase(Mid(t, 1, 8)) <> "COMMENT="
            ' A key is one word before the first "="; one part that is no such pair makes the
            ' whole row free text.
            For i = 0 To pairs.Length - 1
                p = InStr(pairs(i), "=")
                ' Blank parts, such as the one after a trailing "; ", are ignored. Example:
                ' "ELEV=120; SITE=Oak Hill" stays keyed. "Note here=x" fails on the space in the
                ' key, and "=x" fails because p is 1.
                If Trim(pairs(i)) <> "" AndAlso (p < 2 OrElse Trim(Mid(pairs(i), 1, p - 1)).Contains(" ")) Then keyed = False
            Next i
            If keyed Then
                For i = 0 To pairs.Length - 1
                    p = InStr(pairs(i), "=")
                    ' Parts with no "=" or with "=" first are skipped; the check above has already
                    ' rejected rows holding such parts, except blank ones.
                    If p > 1 Then
                        key = Trim(Mid(pairs(i), 1, p - 1))
                        v = Trim(Mid(pairs(i), p + 1))
                        If UCase(key) = RWLKey(rwlKeyT.eComment) Then
                            ' A COMMENT pair inside a keyed row is appended to the comment after
                            ' repeated COMMENT= prefixes are stripped; other keys overwrite their
                            ' value.
                            If v <> "" Then comment(True) = removeCommentTagsFromValue(v)
                        Else
                            propertyValue(key) = v
                        End If
                    End If
                Next i
            Else
                t = removeCommentTagsFromValue(t)
                ' removeCommentTagsFromValue strips only while more than 8 characters remain, so a
                ' bare "COMMENT=" comes back unchanged and is filtered out here.
                If t <> "" And UCase(t) <> "COMMENT=" Then comment(True) = t
            End If
        Next r
    End Sub
    Public Sub takeCareOfRWLComment(ByVal intext As String, ByVal headerLines As Integer)
        Dim s As String = intext
        Dim SyreniaLikeDecadalHeader As Boolean = False
        ' Matches the rows written by rwlHeaderCommentToWrite: an id padded to six columns, two
        ' spaces, "####" in columns 9 to 12 and a space, so Mid(s, 14) is the text, such as
        ' "ELEV=120". A leading "#" is also stripped. Only unmarked text with at most three header
        ' lines is parsed as fixed RWL columns; everything else goes to the keyed decoder.
        If Mid(s, 9, 4) = "####" Then
            s = RTrim(Mid(s, 14))
            SyreniaLikeDecadalHeader = True
        ElseIf Mid(s, 1, 1) = "#" Then
            s = RTrim(Mid(s, 2))
            SyreniaLikeDecadalHeader = True
        End If
        ' Trim and the keyed decoder's key check look only at spaces, so tabs are turned into
        ' single spaces first; since one character replaces one character, column positions stay
        ' the same.
        s = Replace(s, vbTab, " ")
        If headerLines <= 3 And Not SyreniaLikeDecadalHeader Then
            Me.decode_RWL_Header(s)
        Else ' we are looking at the old free format comment. Keep 
            ' any keyed values and block that into "information". The remaining text goes into comment
            Me.decodeKeyedInfoAndComments(RTrim(s))
        End If
    End Sub
    ''' <summary>
    ''' Reads the fixed columns that rwlHeaderToWrite writes: site id in columns 1 to 6, row code in
    ''' 7 to 9. Returns True once any row coded 1, 2 or 3 is seen, and rows with other codes are
    ''' appended to the comment. An error jumps to finish and keeps the result set so far.
    ''' </summary>
    Public Function decode_RWL_Header(ByVal rwlHeader As String) As Boolean
        On Error GoTo finish
        Dim t() As String = New String() {}
        Dim rowNum As Integer = 0
        Dim tagCode, s As String
        decode_RWL_Header = False
        getRowsFromMultiRowString(rwlHeader, t, rowNum)
        tagCode = ""
        Dim i As Integer
        For i = 1 To rowNum
            s = t(i)
            ' RTrim of columns 7 to 9 turns " 1 " into " 1", which the cases match. A row shorter
            ' than 8 characters gives "" and goes to the comment.
            tagCode = RTrim(Mid(s, 7, 3))
            Select Case tagCode
                Case " 1"
                    propertyValue(RWLKey(rwlKeyT.eSiteId)) = Trim(Mid(s, 1, 6))
                    ' Columns 10 to 61 and 62 to 65, the same widths rwlHeaderToWrite pads to.
                    propertyValue(RWLKey(rwlKeyT.eLocation)) = Trim(Mid(s, 10, 52))
                    propertyValue(RWLKey(rwlKeyT.eSpeciesCode)) = Trim(Mid(s, 62, 4))
                    decode_RWL_Header = True
                Case " 2"
                    ' Country in columns 10-22, species name in 23-40, elevation in 41-45 and
                    ' lat/long in 48-58. Columns 46-47 are the writer's two spaces, and the years
                    ' after column 59 are not read.
                    propertyValue(RWLKey(rwlKeyT.eCountry)) = Trim(Mid(s, 10, 13))
                    propertyValue(RWLKey(rwlKeyT.eSpeciesName)) = Trim(Mid(s, 23, 18))
                    propertyValue(RWLKey(rwlKeyT.eElev)) = Trim(Mid(s, 41, 5))
                    propertyValue(RWLKey(rwlKeyT.eLatLong)) = Trim(Mid(s, 48, 11))
                    decode_RWL_Header = True
                Case " 3"
                    propertyValue(RWLKey(rwlKeyT.eName)) = Trim(Mid(s, 10, 63))
                    decode_RWL_Header = True
                Case Else
                    comment(True) = (Trim(s))
            End Select
        Next i
finish:
    End Function
    Private Function removeCommentTagsFromValue(ByVal t As String) As String
        t = Trim(t)
        ' Strips repeated leading COMMENT= in any case while more than 8 characters remain:
        ' "COMMENT=COMMENT=abc" becomes "abc", but a bare "COMMENT=" stays.
        Do While t.Length > 8 AndAlso UCase(Mid(t, 1, 8)) = "COMMENT="
            t = Trim(Mid(t, 9))
        Loop
        Return t
    End Function
    ''' <summary>
    ''' This form leaves out the Syrenia-tag lines; the other overloads include them.
    ''' </summary>
    Public Overloads Function encodeAsKeyedInfoNice(ByVal includeRwlAttributes As Boolean) As String
        Return (encodeAsKeyedInfo(includeRwlAttributes, "", False))
    End Function
    Public Overloads Function encodeAsKeyedInfo(ByVal includeRwlAttributes As Boolean) As String
        Return (encodeAsKeyedInfo(includeRwlAttributes, "", True))
    End Function
    Public Overloads Function encodeAsKeyedInfo(ByVal includeRwlAttributes As Boolean, _
                                       ByVal prefixString As String) As String
        Return (encodeAsKeyedInfo(includeRwlAttributes, prefixString, True))
    End Function
    Public Overloads Function encodeAsKeyedInfo(ByVal includeRwlAttributes As Boolean, _
                                       ByVal prefixString As String, _
                                       ByVal withSyreniaTags As Boolean) As String
        Dim tt As String = ""
        ' Keys that are not Syrenia tags are packed first. The COMMENT value leads whichever of
        ' the two groups holds that key.
        tt = buildKeysAndValues(includeRwlAttributes, False)
        ' Non-Syrenia keys come first, then the Syrenia keys on the following lines.
        If withSyreniaTags Then
            If tt <> "" Then
                tt &= vbCrLf
            End If
            tt &= buildKeysAndValues(includeRwlAttributes, True)
        End If
        ' A non-empty result ends with CRLF. When a prefix is given, the rows are rebuilt instead,
        ' joined by CRLF with the prefix before each row.
        If tt <> "" Then
            tt &= vbCrLf
        End If
        If prefixString <> "" Then
            Dim h As String() = New String() {}
            Dim nrows As Integer = 0
            getRowsFromMultiRowString(tt, h, nrows)
            tt = ""
            Dim r As Integer
            For r = 1 To nrows
                If tt <> "" Then
                    tt &= vbCrLf
                End If
                tt = tt & prefixString & h(r)
            Next r
        End If
        encodeAsKeyedInfo = tt
    End Function
    ''' <summary>
    ''' Builds "key=value; " pairs for keys whose isSyreniaTag result equals onlySyreniaTags. It
    ''' skips empty values and, unless includeRwlAttributes is set, RWL keys. A key named COMMENT is
    ''' held back and placed first on its own line.
    ''' </summary>
    Private Function buildKeysAndValues(ByVal includeRwlAttributes As Boolean, ByVal onlySyreniaTags As Boolean) As String
        Dim t As String
        Dim tt As String = ""
        Dim aComment As String = ""
        Dim isComment As Boolean
        Dim s As String
        Dim v As String
        Dim temp As String = ""
        Dim temp2 As String = ""
        Dim i As Integer
        For i = 1 To propertyKeys()
            s = propertyKey(i)
            ' This runs once for the non-Syrenia keys and once for the Syrenia keys,
            ' depending on onlySyreniaTags.
            If isSyreniaTag(s) = onlySyreniaTags Then
                isComment = UCase(s) = "COMMENT"
                v = propertyValue(s, False)
                If v <> "" And Not (Not includeRwlAttributes AndAlso isRWLKey(s)) Then
                    If isComment Then
                        aComment = v
                    Else
                        temp2 = s & "=" & v & "; "
                        ' Before a pair is added, the pending line is flushed if it is non-empty
                        ' and the pair would take it past 70 characters. Example: a 60-character
                        ' line plus a 15-character pair gives 75, so the pair starts a new line. A
                        ' single pair over 70 still gets a line of its own.
                        If temp.Length > 0 And temp.Length + temp2.Length > 70 Then
                            If tt <> "" Then
                                tt = tt & vbCrLf
                            End If
                            tt = tt & temp
                            temp = ""
                        End If
                        temp = temp & temp2
                    End If
                End If
            End If
        Next i
        t = ""
        ' CRLF is put only between non-empty parts: the pending line after earlier lines, and the
        ' comment before the pairs.
        If tt <> "" And temp <> "" Then
            t = vbCrLf
        End If
        tt = tt & t & temp
        t = ""
        If aComment <> "" And tt <> "" Then
            t = vbCrLf
        End If
        tt = aComment & t & tt
        ' we want no leading CR-LF in the RWL comment ... N. B.
        buildKeysAndValues = tt
    End Function
    Public Function rwlHeaderAllToWrite() As String
        Dim hdr As String = rwlHeaderToWrite()
        Dim cmt As String = rwlHeaderCommentToWrite()
        ' CRLF joins the two parts only when both are non-empty.
        Dim crLf As String = IIf(hdr <> "" And cmt <> "", vbCrLf, "").ToString
        Return hdr & crLf & cmt
    End Function
    Public Function rwlHeaderToWrite() As String
        ' Turns the properties into a so-called RWL header (as per Chronodendro, ZUR, EBO, et al)
        ' the first three lines of a *.RWS.
        ' NO Comment, no length or year-related info.  .  .  .  that's handled in the sequence block
        Dim s As String
        Dim returnComment As String = ""
        ' Site info and Id`s:
        Dim siteId As String
        Dim locationDescription As String
        Dim Country As String
        Dim speciesName As String
        Dim elevation As String
        Dim latLong As String
        Dim leadInvestigator As String
        ' The site id is cut to 6 characters and padded to 6, so the row code lands in columns 7
        ' to 9 on every row.
        s = Mathlib.trailFill(Mid(Me.siteId, 1, 6), 6, " ")
        siteId = s
        locationDescription = Mid(Me.siteName, 1, 52)
        ' Row 1 holds the id, " 1 ", the location filled to 52 columns (10 to 61), then the
        ' species code from column 62.
        returnComment = s & " 1 " & Mathlib.trailFill(locationDescription, 52, " ") & _
                            Me.speciesCode
        Country = Mid(Me.country, 1, 13)
        speciesName = Mid(Me.speciesName, 1, 18)
        elevation = Mid(Me.elevation, 1, 5)
        latLong = Mid(Me.LatLong, 1, 11)
        ' Row 2 follows the columns decode_RWL_Header reads: country 13, species name 18,
        ' elevation filled to 5 by frontFill, two spaces, lat/long 11, then 8 spaces. Only when
        ' the years differ, first and end year follow, each filled to 5 columns.
        s = siteId & " 2 " & _
            trailFill(Country, 13, " ") & _
            Mathlib.trailFill(speciesName, 18, " ") & _
            Mathlib.frontFill(elevation, 5, " ") & "  " & _
            Mathlib.trailFill(latLong, 11, " ") & _
            Space(8) & _
            IIf(_endYear <> _firstYear, frontFill(_firstYear, 5, " ") & frontFill(_endYear, 5, " "), "").ToString
        returnComment = returnComment & vbCrLf & s
        leadInvestigator = Mid(Me.leadInvestigator, 1, 63)
        ' Row 3 holds the id, " 3 " and the lead investigator cut to 63 characters, matching the
        ' decoder's columns 10 to 72.
        s = siteId & " 3 " & leadInvestigator
        returnComment = returnComment & vbCrLf & s
        rwlHeaderToWrite = returnComment
    End Function
    ''' <summary>
    ''' Copies both years out and reports whether they are in order; equal years, including the
    ''' default 0 and 0, count as in order.
    ''' </summary>
    Private Function firstYearToEndYear(ByRef firstYear As Integer, ByRef endYear As Integer) As Boolean
        firstYear = _firstYear
        endYear = _endYear
        Return (endYear >= firstYear)
    End Function
    Public Function rwlHeaderCommentToWrite() As String
        Dim returnComment As String = ""
        Dim vsCall As String
        Dim s As String
        Dim siteId As String
        ' Site info and Id`s:
        s = Mathlib.trailFill(Mid(Me.siteId, 1, 6), 6, " ")
        siteId = s
        ' The prefix is a six-column id, two spaces, "####" in columns 9 to 12 and a space, which
        ' takeCareOfRWLComment detects and strips. RWL keys are left out because rwlHeaderToWrite
        ' already carries them.
        vsCall = siteId & "  #### "
        returnComment = encodeAsKeyedInfo(False, vsCall)
        Return returnComment
    End Function

    Public Function HeidelbergSampleHeaderToWrite(ByVal insert_Id As String, ByVal startYear As Integer, _
                                                  ByVal dataLength As Integer, ByVal scaleInfo As String, _
                                                  ByVal commentsWriting As treelib.eCommentWriting) As String
        Dim totalComment As String
        totalComment = "HEADER:"
        ' DateBegin is written only in the stripped mode with distance to pith. DateEnd is the
        ' last year: a start of 1900 with 100 values gives 1999.
        If commentsWriting = treelib.eCommentWriting.eWRITESTRIPPEDHEIDELBERGWITHDISTTOPITH Then
            totalComment = totalComment & vbCrLf & "DateBegin=" & startYear.ToString
        End If
        totalComment = totalComment & vbCrLf & "KeyCode=" & insert_Id
        totalComment = totalComment & vbCrLf & "Length=" & dataLength.ToString
        totalComment = totalComment & vbCrLf & "DateEnd=" & (startYear + dataLength - 1).ToString
        totalComment = totalComment & vbCrLf & scaleInfo
        Return (totalComment)
    End Function
    Public Function CDendroAndLicenseInfo() As String
        Dim cdv As String = propertyValue(CDendroTag)
        Dim lcs As String = propertyValue(licenseTag)
        ' Two tag=value lines in the form setOutputlicenseInfo stores; an unset value leaves the
        ' right side empty.
        CDendroAndLicenseInfo = CDendroTag & "=" & cdv & vbCrLf & _
            licenseTag & "=" & lcs
    End Function
    Public Function HeidelbergInfoToWrite(ByVal withMultiSampleIntroHeader As Boolean, _
                                          ByVal woodTypeName As String, _
                                          ByVal allowSyreniaTag As Boolean) As String
        ' The business with paste comment, whether "RWL-" or "Syrenia-tag formats"
        ' are written or not.
        On Error GoTo finish
        Dim returnText As String
        Dim RWLcommentHolder As String
        Dim tagName As String
        Dim i As Integer
        Dim rowLines() As String
        Dim nrow As Integer
        Dim r As Integer
        Dim lineFeed As String
        returnText = ""
        ' Seasonwood, when given, is the first line. Every later line gets a leading CRLF only if
        ' some text already exists.
        If woodTypeName <> "" Then
            returnText = returnText & "Seasonwood=" & woodTypeName
        End If
        lineFeed = ""
        ' this business to avoid leading crLf`s when tags are missing.
        ' This feature should have the same form in all routines.
        For i = 1 To propertyKeys()
            tagName = propertyKey(i)
            ' The comment is held back and written after all other tags. Other tags are
            ' written only when they have a value, and Syrenia tags only when
            ' allowSyreniaTag is set.
            If UCase(tagName) = RWLKey(rwlKeyT.eComment) Then
                RWLcommentHolder = propertyValue(tagName, False)
            ElseIf propertyValue(tagName, False) <> "" AndAlso _
                (allowSyreniaTag Or Not isSyreniaTag(tagName)) Then
                ' We may exclude the SYRENIA TAGS so that XCHB can read the files
                ' for years after the control system paste comment was changed.
                If returnText <> "" Then
                    lineFeed = vbCrLf
                Else
                    lineFeed = ""
                End If
                returnText = returnText & lineFeed & tagName & _
                    "=" & propertyValue(tagName, False)
            End If
        Next i
        If RWLcommentHolder <> "" Then
            ' Each comment row becomes its own comment-key line, so a multi-line comment keeps its
            ' line breaks.
            getRowsFromMultiRowString(RWLcommentHolder, rowLines, nrow)
            For r = 1 To nrow
                If returnText <> "" Then
                    lineFeed = vbCrLf
                Else
                    lineFeed = ""
                End If
                returnText = returnText & lineFeed & _
                    RWLKey(rwlKeyT.eComment) & "=" & rowLines(r)
            Next r
        End If
        ' The intro lines are added only when there is text to introduce.
        If withMultiSampleIntroHeader And returnText <> "" Then
            returnText = "HEADER:" & vbCrLf & "Length=0" & vbCrLf & returnText
        End If
        Return (returnText)
finish:
    End Function
    Public Function rwlHeaderInfo() As String
        Dim s As String = rwlHeaderToWrite()
        Dim rows() As String
        Dim tagName, t, tt As String
        Dim rwlHeaderCore As String
        Dim i As Integer
        Dim nRows As Integer = 0
        Dim lineFeed As String
        rows = New String() {}
        ' Built for display: the fixed RWL rows, then the comment, then the remaining keys as
        ' pairs.
        getRowsFromMultiRowString(s, rows, nRows)
        rwlHeaderCore = ""
        ' this business to avoid leading crLf`s when tags are missing.
        ' This feature should have the same form in all routines.
        tt = ""
        For i = 1 To nRows
            ' Row 2 is always kept. Rows 1 and 3 are kept only when they hold something after
            ' column 8, that is more than the id and row code.
            If i = 2 OrElse Trim(Mid(rows(i), 9)) <> "" Then
                tt = rows(i)
            End If
            If rwlHeaderCore <> "" And tt <> "" Then
                lineFeed = vbCrLf
            Else
                lineFeed = ""
            End If
            rwlHeaderCore = rwlHeaderCore & lineFeed & tt
            tt = ""
        Next i
        t = ""
        ' comment as an option could be separated from the tag info (in C1). Which is not considered useful here!
        ' In this case comments are included in the extra part but the membersInfo is not.
        tt = comment()
        If rwlHeaderCore <> "" And tt <> "" Then
            t = vbCrLf
        End If
        rwlHeaderCore = rwlHeaderCore & t & tt
        tt = ""
        ' The remaining keys that are neither RWL keys nor the comment follow as "key=value; "
        ' pairs. A break is inserted before a pair once the current line is longer than 70
        ' characters.
        For i = 1 To propertyKeys()
            tagName = propertyKey(i)
            t = propertyValue(tagName, False)
            If UCase(tagName) <> RWLKey(rwlKeyT.eComment) And t <> "" Then
                ' Syrenia tags are not filtered out here, unlike in encodeAsKeyedInfoNice.
                If Not isRWLKey(tagName) Then
                    ' Len minus the position of the last LF is the length of the current line. The
                    ' break comes only once a line already exceeds 70, so a line can run past 70,
                    ' unlike in buildKeysAndValues.
                    If Len(tt) - InStrRev(tt, vbLf) > 70 Then
                        tt = tt & vbCrLf
                    End If
                    tt = tt & tagName & "=" & t & "; "
                End If
            End If
        Next i
        t = ""
        If rwlHeaderCore <> "" And tt <> "" Then
            t = vbCrLf
        End If
        rwlHeaderCore = rwlHeaderCore & t & tt
        rwlHeaderInfo = rwlHeaderCore
    End Function
    Public Function niceHeaderInfo() As String
        ' With four or more filled RWL keys the fixed-row form is used. Otherwise all keys are
        ' listed as keyed text without the Syrenia section.
        If rwlKeysCount() >= 4 Then
            Return rwlHeaderInfo()
        End If
        Return encodeAsKeyedInfoNice(True)
    End Function
    ''' <summary>
    ''' Stores the years that rwlHeaderToWrite and datedInfo use; the order is not checked and the
    ''' result is always True.
    ''' </summary>
    Public Function updateDecHeaderYears(ByVal newFirstYear As Integer, ByVal newEndYear As Integer) As Boolean
        _firstYear = newFirstYear
        _endYear = newEndYear
        Return (True)
    End Function
    Public Function firstYear() As Integer
        Return (_firstYear)
    End Function
    Public Function endYear() As Integer
        Return (_endYear)
    End Function
    Public Function getcopy() As clsTextBlock
        ' A deep copy
        Dim i As Integer
        Dim n As Integer
        Dim KopiRab As clsTextBlock
        ' MemberwiseClone copies the holder reference, so the copy shares key names with this
        ' block; only the value array is duplicated below.
        KopiRab = CType(Me.MemberwiseClone(), clsTextBlock)
        n = _propertyValue.Length - 1
        With KopiRab
            ReDim ._propertyValue(n)
            For i = 0 To n
                ._propertyValue(i) = Me._propertyValue(i)
            Next i
        End With
        getcopy = KopiRab
    End Function
    Public Sub makeEmpty()
        clearPropertyvalues()
    End Sub
    Public Function commentIsEmpty() As Boolean
        Return (comment() = "")
    End Function
    Public Function memberInfo() As String
        Dim membersInfo As String
        Dim returnComment As String = ""
        membersInfo = comment()
        ' Comment lines are joined by "/" and the result is cut to 70 characters: "a", CRLF, "b"
        ' gives "a/b".
        returnComment = Replace(membersInfo, vbCrLf, "/")
        Return (Mid(returnComment, 1, 70))
    End Function
    Public Function distanceToPithTxt() As String
        ' Returns the raw stored text, without the numeric check that distanceToPith applies.
        Return (propertyValue(distanceToPithTagUCase))
    End Function
    Public Function makeBesanconHeader(ByVal insert_Id As String, ByVal insert_endYear As String, _
                            ByVal insert_Length As String, ByVal woodTypeName As String) As String
        Dim endYear As Integer
        Dim name1 As String
        Dim s As String
        Dim returnText As String
        Dim HeaderText As String
        Dim origine As String
        Dim origin As Integer
        Dim sapwoodAdded As Boolean
        Dim s2() As String
        Dim nrows As Integer
        Dim irow As Integer
        name1 = propertyValue(nameTag)

        ' Spaces are removed from the name. With no name, the id is used and the title shows the
        ' id only once.
        name1 = Replace(name1, " ", "")
        If name1 = "" Then name1 = insert_Id
        ' The title line is CRLF, two spaces and "-- id", then the name after two spaces when it
        ' differs from the id, then " --".
        returnText = vbCrLf & _
                     Space(2) & "-- " & insert_Id
        If name1 <> insert_Id Then
            returnText = returnText & Space(2) & name1
        End If
        returnText = returnText & " --" & vbCrLf

        s = ""
        sapwoodAdded = False
        ' The fixed tags come first. A Seasonwood taken from woodTypeName keeps a stored
        ' SEASONWOOD key from being written again below.
        insertTagValue(Space(2), "KeyCode", insert_Id, s)
        insertTagValue(Space(2), "Length", insert_Length, s)
        insertTagValue(Space(2), "DateEnd", insert_endYear, s)

        If woodTypeName <> "" Then
            insertTagValue(Space(2), "Seasonwood", woodTypeName, s)
            sapwoodAdded = True
        End If

        ' This is used when the info comes from Syrenia defined keys
        Dim propertyName As String = ""
        Dim tagName As String = ""
        Dim value As String = ""
        Dim i As Integer
        For i = 1 To propertyKeys()
            propertyName = Me.propertyKey(i)
            tagName = UCase(propertyName)
            value = Me.propertyValue(propertyName, False)
            If tagName = "SEASONWOOD" Then
                If value <> "" And Not sapwoodAdded Then
                    insertTagValue(Space(2), propertyName, value, s)
                End If
            ElseIf tagName = "COMMENT" Then
                s2 = New String() {}
                nrows = 0
                ' Each comment line becomes its own comment tag.
                getRowsFromMultiRowString(value, s2, nrows)
                For irow = 1 To nrows
                    insertTagValue(Space(2), RWLKey(rwlKeyT.eComment), s2(irow), s)
                Next irow
            ElseIf value <> "" Then
                insertTagValue(Space(2), propertyName, value, s)
            End If
        Next i
        HeaderText = ""
        If s <> "" Then
            HeaderText = HeaderText & s & vbCrLf
        End If

        ' Both inputs must be integer text, or CType raises an exception. origin is the first
        ' year: an end of 1999 and a length of 100 give 1900, which is written as both position
        ' and origine.
        endYear = CType(insert_endYear, Integer)

        origin = (endYear - CType(insert_Length, Integer)) + 1
        origine = ". " & name1 & vbCrLf
        origine = origine & Space(2) & "longueur: " & insert_Length & vbCrLf
        origine = origine & Space(2) & "position: " & origin.ToString & vbCrLf
        origine = origine & Space(2) & "fin: " & CType(endYear, String) & vbCrLf
        origine = origine & Space(2) & "origine: " & origin.ToString & vbCrLf
        origine = origine & Space(2) & "terme: " & endYear.ToString & vbCrLf
        makeBesanconHeader = returnText & HeaderText & vbCrLf & origine
    End Function
    Private Sub insertTagValue(ByVal leader As String, ByVal aTagName As String, ByVal newValue As String, ByRef extraTags As String)
        ' Appends leader, tag and value to extraTags, with CRLF only between entries.
        If extraTags <> "" Then
            extraTags = extraTags & vbCrLf
        End If
        extraTags = extraTags & leader & aTagName & "=" & newValue
    End Sub
    Public Function datedInfo() As String
        Dim s As String
        ' The year order follows the plot setting: 1900 to 1999 shows as "1999 - 1900" when the
        ' oldest is plotted to the right.
        If parameters.p_plotOldestToRight Then
            s = _endYear.ToString & " - " & _firstYear.ToString
        Else
            s = _firstYear.ToString & " - " & _endYear.ToString
        End If
        Return (s)
    End Function
    Public Function copyDecHeader() As clsTextBlock
        ' Shallow copy. The copy shares the holder and, until either block grows it with ReDim
        ' Preserve, the same value array, so setting an existing slot in one shows in the other.
        ' getcopy gives independent values.
        Return (CType(Me.MemberwiseClone, clsTextBlock))
    End Function
End Class
''' <summary>
''' An ordered, case-insensitive list of key names that grows on lookup and never shrinks; its
''' one-based numbers index the value arrays of every clsTextBlock that shares it.
''' </summary>
Public Class clsTextBlockKeys
    ' this class takes care of ensuring that index access for keys and values are 
    ' in parity. the first element is at index 0, but it maps to
    ' PropertyKey(1).
    ' This is not a big design, but data should be accessible as a sort of 
    ' propertyBag
    Private _propertyKey() As String = New String() {}
    ''' <summary>
    ''' Number of slots in use; the array may hold spare slots past this count.
    ''' </summary>
    Private _propertyKeys As Integer = 0
    Private incrementStep As Integer = 2
    'Now save space and execution speed, as all indexes in the i/o routines have to do many string comparisons.
    Public Function knownKey(ByVal key As String) As Boolean
        ' Linear case-insensitive scan over the used slots; when the key is absent, the function
        ' falls through to False.
        Dim i As Integer
        Dim lastKeyIndex As Integer = _propertyKeys - 1
        Dim sUpper As String = UCase(key)
        For i = 0 To lastKeyIndex
            If sUpper = UCase(_propertyKey(i)) Then
                Return True
            End If
        Next i
    End Function
    Public Function keyNumber(ByVal key As String) As Integer
        Dim i As Integer
        Dim lastKeyIndex As Integer = _propertyKeys - 1
        Dim sUpper As String = UCase(key)
        For i = 0 To lastKeyIndex
            If sUpper = UCase(_propertyKey(i)) Then
                Return (i + 1) ' one-based index!!!  (number)
            End If
        Next i
        ' On a miss the key is appended with its given spelling, and lookups in other case later
        ' find it. When the array is full, capacity grows by incrementStep: from empty to 2 slots,
        ' then to 4.
        If _propertyKeys = _propertyKey.Length Then
            ReDim Preserve _propertyKey(lastKeyIndex + incrementStep)
        End If
        _propertyKeys += 1
        _propertyKey(_propertyKeys - 1) = key
        Return (_propertyKeys)
    End Function
    Public Function propertyKeys() As Integer
        Return (_propertyKeys)
    End Function
    Default Public Property propertyKey(ByVal keyNumber As Integer) As String
        Get
            ' Out-of-range numbers read as "" and are ignored on set. Setting renames a key for
            ' every block sharing the holder, and the value slot stays in place.
            If keyNumber > 0 And keyNumber <= _propertyKeys Then
                Return (_propertyKey(keyNumber - 1))
            Else
                Return ("")
            End If
        End Get
        Set(ByVal Value As String)
            If keyNumber > 0 And keyNumber <= _propertyKeys Then
                _propertyKey(keyNumber - 1) = Value
            End If
        End Set
    End Property
    Public Function getcopy() As clsTextBlockKeys
        ' A deep copy
        Dim i As Integer
        Dim n As Integer
        Dim KopiRab As clsTextBlockKeys
        KopiRab = CType(Me.MemberwiseClone(), clsTextBlockKeys)
        ' Copies only the used slots, so the copy has no spare capacity and its next new key grows
        ' the array; with no keys the array becomes empty.
        n = propertyKeys() - 1
        With KopiRab
            ReDim ._propertyKey(n)
            For i = 0 To n
                ._propertyKey(i) = Me._propertyKey(i)
            Next i
        End With
        getcopy = KopiRab
    End Function
End Class
