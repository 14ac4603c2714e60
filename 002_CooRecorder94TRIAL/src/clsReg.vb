''' <summary>
''' Manages program licences. It builds registration keys from a user id, licence type, level and
''' quantity, and checks keys that users type in. Accepted licences are stored in the current user's
''' settings, under the machine-wide registry key, or in a config file beside the executable. At
''' start-up it gathers every stored licence and picks one. setlicenseTerms must run first, because
''' validForThisProgram tests against the terms it fills in. ValidateProgramStart calls
''' collectlicenses, which fills the licenses collection that TryToRegister later searches and
''' extends. TryToRegister may raise RequestUserOverwrite and always ends by showing a message box
''' with the outcome.
''' </summary>
Friend Class clsReg
    Public Enum enumlicenseLocation
        eByUser
        eByMachine
        eByFile
    End Enum

    ''' <summary>
    ''' Values 3 and 5 are combined-program types. eMAXlicenseType shares value 5 and serves as the
    ''' upper bound in licType.
    ''' </summary>
    Public Enum enumlicenseType
        eNOlicense = 0
        eCBeeWing = 1
        eCooRecorder = 2
        eCBeeWing_CooRecorder = 3
        eCDendro = 4
        eCDendro_CooRecorder = 5
        eMAXlicenseType = 5
    End Enum

    Public Enum enumTryToRegisterReturn
        eNotValid
        eNotValidForThisProgram
        eCanceledByUser
        eNolicenseTermsMentioned
        eRegistrationOK
    End Enum

    ''' <summary>
    ''' Raised by TryToRegister when a stored licence of the same type has a higher level. The
    ''' handler must set ResponseYes to True to allow the replacement; leaving it False cancels the
    ''' registration.
    ''' </summary>
    Public Event RequestUserOverwrite(ByRef CurrentUserId As String, ByRef ResponseYes As Boolean)

    ''' <summary>
    ''' One accepted pair of type and minimum level. The constructor adds the object to the
    ''' collection it is given, so creating a term is enough to register it.
    ''' </summary>
    Private Class licenseTerm
        Private LT As enumlicenseType = enumlicenseType.eNOlicense
        Private LL As Integer = 0
        Private licenseTag As String

        Friend Sub New(ByVal terms As Collection, ByVal _LT As enumlicenseType, ByVal _LL As Integer)
            terms.Add(Me)
            LT = _LT
            LL = _LL
        End Sub

        Friend Function validForThisTerm(ByVal _LT As enumlicenseType, ByVal _LL As Integer) As Boolean
            ' The type must match exactly and the level must be at least the term's level. For
            ' example, a term (eCooRecorder, 2) accepts level 3 but rejects level 1.
            Return (LT = _LT And _LL >= LL)
        End Function
    End Class

    ''' <summary>
    ''' One licence found in a store or newly installed. Its constructor adds it to the owner's
    ''' licenses collection under a fresh tag.
    ''' </summary>
    Private Class license
        Public byLocation As enumlicenseLocation
        Public LT As enumlicenseType
        Public LL As Integer
        Public quantity As Integer
        Public userId As String
        Public dated As Date
        Public winRegKey As String
        Public winRegSetting As String
        Public licenseTag As String 'as used as key in Collection

        Friend Sub New(ByVal myReg As clsReg, ByVal _userId As String, ByVal _LT As enumlicenseType, ByVal _LL As Integer, ByVal _quantity As Integer, ByVal _dated As Date, ByVal _byLocation As enumlicenseLocation, ByVal regKey As String, ByVal regSetting As String)
            ' Any error ends the constructor silently, and the object is then not in the
            ' collection.
            On Error GoTo L0
            With Me
                .userId = _userId
                .LT = _LT
                .LL = _LL
            End With
            quantity = _quantity
            dated = _dated
            byLocation = _byLocation
            With Me
                .winRegKey = regKey
                .winRegSetting = regSetting
            End With
            ' The tag comes from the owner's counter, so it is unique within that instance.
            ' TryToRegister uses it to remove the object again.
            licenseTag = myReg.licenseTag
            myReg.licenses.Add(Me, licenseTag)
        Exit Sub
L0:     Dim dummy As Integer = 0
        End Sub
    End Class

    ''' <summary>
    ''' GetKey caps quantity at Len(KeyStr) = 34. A school licence therefore means exactly 34, and a
    ''' server licence means 33 or 34.
    ''' </summary>
    Public Function schoollicense(ByVal q As Integer) As Boolean
        Return (q >= 34)
    End Function
    Public Function serverlicense(ByVal q As Integer) As Boolean
        Return (q >= 33)
    End Function

    Private Function licenseFileName() As String
        ' The file sits in the executable's directory. TryToRegister's messages link a failure to
        ' write there with missing Administrator privileges.
        Return My.Application.Info.DirectoryPath & "\" & "config.txt"
    End Function

    ''' <summary>
    ''' Accepts 1 to 5 and returns 0, negatives and anything above 5 as eNOlicense. For example, 7
    ''' becomes eNOlicense.
    ''' </summary>
    Private Function licType(ByVal eTyp As Integer) As enumlicenseType 'gets a number(eTyp) and returns the corresp. enum-entry
        Dim rv As clsReg.enumlicenseType = clsReg.enumlicenseType.eNOlicense
        If (eTyp > 0 And eTyp <= clsReg.enumlicenseType.eMAXlicenseType) Then
            rv = eTyp
        End If
        Return rv
    End Function

    Private Const AllowedStr As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ" & _
                                         "0123456789"
    ''' <summary>
    ''' The 1-based position in this alphabet encodes a value from 1 to 34. For example, '9' is 9,
    ''' 'A' is 10, 'N' is 23, 'P' is 24 and 'Y' is 33.
    ''' </summary>
    Private Const KeyStr As String = "123456789ABCDEFGHIJKLMNPQRSTUVWXYZ"   '0,O excluded, only 34 characters
    Private Const FillStr As String = "SYRENIA"
    ''' <summary>
    ''' Separates the five fields of a stored value: level, quantity, user id, date and code.
    ''' </summary>
    Private Const RegSeparator As String = "$"
    Private Const RegAppName As String = "SyreniaRegistration"
    Private Const RegSection As String = "Reg"
    ''' <summary>
    ''' Stored entries are recognised by this prefix on their name, compared case-insensitively.
    ''' </summary>
    Private Const RegPreKey As String = "SYRENIA_"
    Private Const KeyEncodeSeed As Short = 13
    Private Const RegEncodeSeed As Short = 7

    ''' <summary>
    ''' A Static local in an instance method keeps one counter per clsReg instance. Successive calls
    ''' return "1", "2", "3" and so on.
    ''' </summary>
    Friend Function licenseTag() As String
        Static dif As Integer
        dif += 1
        Return dif.ToString
    End Function

    Private _programName As String = ""
    Private licenseTerms As New Collection
    Private licenses As New Collection
    Friend licenseId As Integer

    Public Function programName() As String
        Return _programName
    End Function
    ''' <summary>
    ''' The key is built as one character each for LT, LL, Quantity and Alg, then ".", then an
    ''' encoded part of length KeyLength - 5. For example, LT=2, LL=1, Quantity=33 and Alg=1 start
    ''' the key with "21Y1.".
    ''' </summary>
    Public Function GetKey(ByVal userId As String, ByVal LT As Integer, ByVal LL As Integer, ByVal Quantity As Integer, Optional ByVal Alg As Integer = 1, Optional ByVal KeyLength As Integer = 13) As String
        ' Each value must fit in a single KeyStr character, so only 1 to 34 is accepted. Errors
        ' come back as text starting with "@", which is not a KeyStr character.
        If LT <= 0 Or LT > Len(KeyStr) Then Return "@ INVALID licenseTYPE"
        If LL <= 0 Or LL > Len(KeyStr) Then Return "@ INVALID licenseLEVEL"
        If Quantity <= 0 Or Quantity > Len(KeyStr) Then Return "@ INVALID licenseQUANTITY"
        Dim codeStr As String = encodeLTLLQ_Char(LT) & encodeLTLLQ_Char(LL) & encodeLTLLQ_Char(Quantity)
        Return codeStr & encodeLTLLQ_Char(Alg) & "." & EncodeString(codeStr & userId, KeyEncodeSeed, Alg, (KeyLength - 5))
    End Function

    Private Function encodeLTLLQ_Char(ByVal iValue As Integer) As String
        ' Mid is 1-based. A value above 34 yields an empty string.
        Return Mid(KeyStr, iValue, 1)
    End Function
    ''' <summary>
    ''' Only the first character is used. Letters outside KeyStr, such as lower case, '0' or 'O',
    ''' decode to 0.
    ''' </summary>
    Private Function decodeLTLLQ_Char(ByVal c As String) As Integer
        If c IsNot Nothing Then
            c = Mid(c, 1, 1)
        End If
        Return InStr(1, KeyStr, c)
    End Function
    ''' <summary>
    ''' The program name is matched without regard to case, and any name starting with COORECORDER
    ''' counts. Each program accepts its own type plus the combined types that include it, all at
    ''' the same level. Terms accumulate across calls. An unknown name shows a message and returns
    ''' False.
    ''' </summary>
    Public Function setlicenseTerms(ByVal prg As String, ByVal licLevel As Integer) As Boolean
        On Error GoTo L0
        _programName = prg
        prg = UCase(prg)
        If prg = "CBEEWING" Then
            ' And evaluates every operand, so each AddlicenseTerm runs even after one has failed.
            setlicenseTerms = AddlicenseTerm(enumlicenseType.eCBeeWing, licLevel) And _
                              AddlicenseTerm(enumlicenseType.eCBeeWing_CooRecorder, licLevel)
        ElseIf prg.StartsWith("COORECORDER") Then
            setlicenseTerms = AddlicenseTerm(enumlicenseType.eCooRecorder, licLevel) And _
                              AddlicenseTerm(enumlicenseType.eCBeeWing_CooRecorder, licLevel) And _
                              AddlicenseTerm(enumlicenseType.eCDendro_CooRecorder, licLevel)
        ElseIf prg = "CDENDRO" Then
            setlicenseTerms = AddlicenseTerm(enumlicenseType.eCDendro, licLevel) And _
                              AddlicenseTerm(enumlicenseType.eCDendro_CooRecorder, licLevel)
        Else : MsgBox("Unknown Program name to setLincenseTerms")
        End If
        If Not setlicenseTerms Then MsgBox("Could not set LicenseTerms for " & programName())
        Exit Function
' An error shows the message and the function returns False.
L0:     MsgBox(prg & "/clsRegNew setLicenseTerms error:" & ControlChars.CrLf & Err.Description)
    End Function
    Private Function AddlicenseTerm(ByVal LT As enumlicenseType, ByVal LL As Integer) As Boolean
        ' Type and level must each fit one KeyStr character, the same 1 to 34 range that GetKey
        ' enforces.
        If LT <= 0 Or LT > Len(KeyStr) Or LL <= 0 Or LL > Len(KeyStr) Then Return False
        ' The constructor adds the term to licenseTerms, so the local variable is not needed
        ' afterwards.
        Dim dummyTerm As New licenseTerm(licenseTerms, LT, LL)
        Return True
    End Function

    Public Function EncodeString(ByRef txtToEncode As String, Optional ByRef Seed As Integer = 0, Optional ByRef Alg As Integer = 1, Optional ByRef CodeLength As Integer = 8) As String
        Dim txt As String = ""
        Return txt
    End Function
    ''' <summary>
    ''' Keeps only ASCII letters and digits. For example, "ab-12 X" becomes "ab12X".
    ''' </summary>
    Private Function TrimInvalidChars(ByVal txt As String) As String
        Dim c As Integer
        Dim rv As String = ""
        For n As Integer = 1 To Len(txt)
            c = Asc(Mid(txt, n, 1))
            If (c <= 90 And c >= 65) Or (c <= 122 And c >= 97) Or (c <= 57 And c >= 48) Then
                rv = rv & Mid(txt, n, 1)
            End If
        Next
        Return rv
    End Function
    ''' <summary>
    ''' Reads the three stores in this order: machine registry, user settings, then file. It returns
    ''' how many entries passed validation. licenses is not cleared here, so a second call adds the
    ''' stored licences again under new tags. An error jumps to the end and returns 0, but licences
    ''' already added stay in the collection.
    ''' </summary>
    Private Function collectlicenses() As Integer
        On Error GoTo L0
        Dim User_registrations As String(,)
        Dim Reg_registrations As String(,)
        Dim licensesFile_registrations As String(,)

        Dim registrationCount As Integer = 0
        Reg_registrations = getAllSyreniaMachineRegistrations()
        registrationCount = collectlicensesFromMatrix(Reg_registrations, enumlicenseLocation.eByMachine)
        ' GetAllSettings returns Nothing when the section does not exist, and
        ' collectlicensesFromMatrix counts that as zero.
        User_registrations = GetAllSettings(RegAppName, RegSection)
        registrationCount += collectlicensesFromMatrix(User_registrations, enumlicenseLocation.eByUser)

        If Mathlib.lookfile(licenseFileName) Then
            Dim LicFN As Integer
            Dim l1 As String = ""
            Dim l2 As String = ""
            LicFN = FreeFile()
            FileOpen(LicFN, licenseFileName, OpenMode.Input)
            If Not (EOF(LicFN)) Then l1 = Trim(LineInput(LicFN))
            If Not (EOF(LicFN)) Then l2 = Trim(LineInput(LicFN))
            FileClose(LicFN)
            ' The two lines are packed into a one-row matrix so they go through the same
            ' validation as registry pairs.
            Dim fileLicense(0, 1) As String
            fileLicense(0, 0) = l1
            fileLicense(0, 1) = l2
            registrationCount += collectlicensesFromMatrix(fileLicense, enumlicenseLocation.eByFile)
        End If

        Return registrationCount
L0:
    End Function

    ''' <summary>
    ''' Each row holds the entry name in column 0 and its value in column 1. A row counts only when
    ''' its checksum validates and a licence term accepts its type and level. The count is
    ''' accumulated in the function-name variable.
    ''' </summary>
    Private Function collectlicensesFromMatrix(ByVal regMatrix As String(,), ByVal byWhat As enumlicenseLocation) As Integer
        Dim nRegs As Integer = 0
        Dim codeRegKey As String = ""
        Dim codeRegSetting As String = ""
        Dim quantity As Integer
        Dim LT As enumlicenseType
        Dim LL As Integer
        Dim myUserId As String = ""
        Dim lic As license = Nothing
        Dim dated As Date
        myUserId = ""
        If regMatrix Is Nothing Then Return 0
        nRegs = regMatrix.GetLength(0)
        collectlicensesFromMatrix = 0
        For n As Integer = 0 To nRegs - 1
            codeRegKey = regMatrix(n, 0)
            codeRegSetting = regMatrix(n, 1)
            ' With AndAlso, the program check runs only on decoded values. The ByRef outputs carry
            ' over between rows but are rewritten by each decode.
            If checkSumValidateRegisterCodePair(codeRegKey, codeRegSetting, myUserId, LT, LL, quantity, dated) AndAlso _
                  validForThisProgram(LT, LL) Then
                ''issue new license:
                lic = New license(Me, myUserId, LT, LL, quantity, dated, byWhat, codeRegKey, codeRegSetting)
                collectlicensesFromMatrix += 1
            End If
        Next n
    End Function
    ''' <summary>
    ''' When the machine key cannot be opened, the result is an empty matrix, so callers see
    ''' GetLength(0) = 0.
    ''' </summary>
    Private Function getAllSyreniaMachineRegistrations() As String(,)
        getAllSyreniaMachineRegistrations = New String(,) {}
        Dim Reg As Microsoft.Win32.RegistryKey = openSyreniaMachineRegistration(False)
        If Reg IsNot Nothing Then
            getAllSyreniaMachineRegistrations = getAllRegistryKeySettings(Reg)
            Reg.Close()
        End If
    End Function
    ''' <summary>
    ''' Opens HKLM\SOFTWARE\&lt;RegAppName&gt;. When opening for writing, the subkey is created if
    ''' it is missing. The result is Nothing if it cannot be opened, and the caller must close the
    ''' returned key.
    ''' </summary>
    Private Function openSyreniaMachineRegistration(ByVal forWriting As Boolean) As Microsoft.Win32.RegistryKey
        Dim Reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE", forWriting)
        openSyreniaMachineRegistration = Nothing
        If Reg IsNot Nothing Then
            openSyreniaMachineRegistration = Reg.OpenSubKey(RegAppName, forWriting)
            If openSyreniaMachineRegistration Is Nothing And forWriting Then
                openSyreniaMachineRegistration = Reg.CreateSubKey(RegAppName, Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
            End If
            ' Only the SOFTWARE parent is closed here; the returned subkey stays open.
            Reg.Close()
        End If
    End Function
    ''' <summary>
    ''' Returns one row per value name, holding the name and its value as a string. A key with no
    ''' values gives ReDim(-1, 1), which is a matrix with zero rows.
    ''' </summary>
    Private Function getAllRegistryKeySettings(ByVal rk As Microsoft.Win32.RegistryKey) As String(,)
        getAllRegistryKeySettings = New String(,) {}
        If rk IsNot Nothing Then
            Dim keyNames As String() = rk.GetValueNames
            ReDim getAllRegistryKeySettings(keyNames.Length - 1, 1)
            Dim settings As String(,) = getAllRegistryKeySettings
            For n As Integer = 0 To keyNames.Length - 1
                Dim Key As String = keyNames(n)
                settings(n, 0) = Key
                settings(n, 1) = rk.GetValue(Key).ToString
            Next
        End If
    End Function
    ''' <summary>
    ''' Despite the parameter names, section becomes the setting name and key becomes its stored
    ''' value in the current user's settings.
    ''' </summary>
    Private Function saveUserLicense(ByVal section As String, ByVal key As String) As Boolean
        On Error GoTo L0
        SaveSetting(RegAppName, RegSection, section, key)
        Return True
L0:     Return False
    End Function
    ''' <summary>
    ''' Returns True only when the machine key was opened or created and written. A failure, such as
    ''' having no write rights to HKLM, returns the default False.
    ''' </summary>
    Private Function saveSyreniaMachineRegistration(ByVal section As String, ByVal value As String) As Boolean
        On Error GoTo L0
        Dim Reg As Microsoft.Win32.RegistryKey = openSyreniaMachineRegistration(True)
        If Reg IsNot Nothing Then
            Reg.SetValue(section, value)
            Reg.Close()
            Return True
        End If
        Exit Function
L0:
    End Function
    ''' <summary>
    ''' The dot is removed, and the first four characters decode to type, level, quantity and
    ''' algorithm. GetKey then rebuilds the key from these values and userId. The typed key and the
    ''' rebuilt key are compared over their common length, which must be at least 6. So "21Y1."
    ''' alone is rejected even though it matches.
    ''' </summary>
    Private Function checkSumValidateUsersCodePair(ByVal userId As String, ByVal origCode As String, ByRef LT As enumlicenseType, _
                                                   ByRef LL As Integer, ByRef quantity As Integer) As Boolean
        On Error GoTo L0
        origCode = Trim(origCode)
        Dim regLT As Integer
        Dim checkSum As Integer
        Dim origCodeModified As String = Replace(origCode, ".", "")
        regLT = decodeLTLLQ_Char(Mid(origCodeModified, 1, 1))
        LL = decodeLTLLQ_Char(Mid(origCodeModified, 2, 1))
        quantity = decodeLTLLQ_Char(Mid(origCodeModified, 3, 1))
        checkSum = decodeLTLLQ_Char(Mid(origCodeModified, 4, 1))
        ' A character outside KeyStr decodes to 0, so the key is rejected.
        If regLT = 0 Or LL = 0 Or quantity = 0 Or checkSum = 0 Then Return False
        Dim origCode2 As String = Mid(origCodeModified, 5)
        Dim codeStr As String = GetKey(userId, regLT, LL, quantity, checkSum, 13)
        Dim Len2 As Integer
        Len2 = Math.Min(origCode.Length, codeStr.Length)
        If Len2 >= 6 And Mid(codeStr, 1, Len2) = Mid(origCode, 1, Len2) Then
            ' LT is set only on success. licType maps types 6 to 34, which GetKey accepts, to
            ' eNOlicense, and no term matches that value.
            LT = licType(regLT)
            Return True
        End If
        Exit Function
L0:
        Return False
    End Function

    ''' <summary>
    ''' Returns True on the first matching term. Otherwise it falls through with the default False,
    ''' which also happens when setlicenseTerms was never called.
    ''' </summary>
    Private Function validForThisProgram(ByVal LT As enumlicenseType, ByVal LL As Integer) As Boolean
        For Each term As licenseTerm In licenseTerms
            If term.validForThisTerm(LT, LL) Then
                Return True
            End If
        Next
    End Function

    ''' <summary>
    ''' Entry names have the form RegPreKey plus a type character plus an algorithm character. The
    ''' value has five fields separated by RegSeparator. The code field is recomputed with
    ''' codeForRegisterInfo and compared. A name without the prefix, or a value with fewer than five
    ''' fields, ends with the default False; the short value does so through the error handler.
    ''' </summary>
    Private Function checkSumValidateRegisterCodePair(ByVal key As String, ByVal value As String, ByRef userId As String, ByRef LT As enumlicenseType, ByRef LL As Integer, ByRef quantity As Integer, ByRef dated As Date) As Boolean
        'output check reg. validity 
        'identification of LT
        On Error GoTo L0
        Dim calcCheckSum As Integer = 0
        If UCase(key).StartsWith(RegPreKey) Then
            ' For a name ending in "21", the second-to-last character "2" gives eCooRecorder and
            ' the last character "1" gives algorithm 1.
            Dim sSeedChar As String = Mid(key, key.Length - 1, 1)
            Dim nSeed As Integer = decodeLTLLQ_Char(sSeedChar)
            LT = licType(nSeed)
            'check if data are correct
            Dim sCheckSum As String = Mid(key, key.Length)
            calcCheckSum = decodeLTLLQ_Char(sCheckSum)
            Dim arrayValue() As String = Split(value, RegSeparator)
            LL = decodeLTLLQ_Char(arrayValue(0))
            quantity = decodeLTLLQ_Char(arrayValue(1))
            userId = arrayValue(2)
            ' CDate parses with the current culture, the same way CurrentDate was turned into text
            ' when stored.
            dated = CDate(arrayValue(3))
            Dim checkSum As String
            checkSum = arrayValue(4)
            Dim verifyCheckSum As String = codeForRegisterInfo(userId, LT, LL, quantity, calcCheckSum)
            Return (checkSum = verifyCheckSum)
        End If
        Exit Function
L0:
    End Function

    ''' <summary>
    ''' The key is validated, then checked against the program's terms. If needed, an overwrite is
    ''' confirmed. The licence is then stored and the result shown. When no store could be written,
    ''' or after an error, the result is the default eNotValid.
    ''' </summary>
    Public Function TryToRegister(ByRef userId As String, ByRef Key As String, ByRef CurrentDate As Date, ByRef quantity As Integer) As enumTryToRegisterReturn
        On Error GoTo L2
        Dim calcCheckSum As Integer
        Dim bRegisteredOK As Boolean
        Dim bRegistrationError As Boolean
        Dim myLicenseOnDisk As license
        Dim _LL As Integer

        Dim origCodeLT As clsReg.enumlicenseType = enumlicenseType.eNOlicense
        _LL = 0
        ' Stored entries always use algorithm 1, so every written entry name ends in "1".
        calcCheckSum = 1
        'check input UserId and Regcode
        'origCodeLT: determined from code in checkSumValidateUsersCodePair
        'quantity: determined from code in checkSumValidateUsersCodePair
        If Not (checkSumValidateUsersCodePair(userId, Key, origCodeLT, _LL, quantity)) Then
            Return enumTryToRegisterReturn.eNotValid
        ElseIf Not (validForThisProgram(origCodeLT, _LL)) Then
            Return enumTryToRegisterReturn.eNotValidForThisProgram
        Else
            myLicenseOnDisk = Nothing
            ' Looks for a stored licence of the same type with a strictly higher level, for
            ' example stored level 3 against a new level 2. Only the first such licence is asked
            ' about.
            For Each reg As license In licenses
                With reg
                    If validForThisProgram(.LT, .LL) AndAlso .LL > _LL And .LT = origCodeLT Then
                        'there is already a registration of this type with a higher LL, we ask for overwrite!
                        Dim bResponseYes As Boolean = False
                        RaiseEvent RequestUserOverwrite(.userId, bResponseYes)
                        If Not bResponseYes Then
                            Return enumTryToRegisterReturn.eCanceledByUser
                        End If
                        myLicenseOnDisk = reg
                        Exit For
                    End If
                End With
            Next
            ' This removes the licence only from the in-memory collection. Stored entries with the
            ' same name are replaced by the writes below.
            If myLicenseOnDisk IsNot Nothing Then licenses.Remove(myLicenseOnDisk.licenseTag)
            Dim RegCodeStr As String = codeForRegisterInfo(userId, origCodeLT, _LL, quantity, calcCheckSum)
            ' The name depends only on type and algorithm, so a new licence of the same type
            ' overwrites the previous value in each store. For example, eCooRecorder gives
            ' "SYRENIA_21".
            Dim winRegKey As String = RegPreKey & Mid(KeyStr, origCodeLT, 1) & encodeLTLLQ_Char(calcCheckSum)
            ' RegSeparator is removed from userId so that the value splits into exactly five
            ' fields when read back.
            Dim winRegSetting As String = encodeLTLLQ_Char(_LL) & RegSeparator & encodeLTLLQ_Char(quantity) & RegSeparator & Replace(userId, RegSeparator, "") & RegSeparator & CurrentDate & RegSeparator & RegCodeStr
            Dim newReg As license = Nothing
            Dim eMsg As String = ""
            bRegisteredOK = False
            bRegistrationError = False
            ' A server quantity (33 or 34) goes to the shared file. An error in this block jumps
            ' to L0, which closes the file and marks the error. Execution then continues at L1.
            If serverlicense(quantity) Then
                On Error GoTo L0
                Dim licenseFN As Integer
                licenseFN = FreeFile()
                FileOpen(licenseFN, licenseFileName, OpenMode.Output)
                PrintLine(licenseFN, winRegKey)
                PrintLine(licenseFN, winRegSetting)
                FileClose(licenseFN)
                newReg = New license(Me, userId, origCodeLT, _LL, quantity, CurrentDate, enumlicenseLocation.eByFile, winRegKey, winRegSetting)
                eMsg = eMsg & "The server option is now installed."
                bRegisteredOK = True
                GoTo L1
L0:             FileClose(licenseFN)
                bRegistrationError = True
                eMsg = eMsg & "The server option could not be installed!" & ControlChars.CrLf & _
                              "You need Administrator privilieges to fullfill this installation."
            Else
                Mathlib.lookfile(licenseFileName)
            End If
L1:
            On Error GoTo L2
            If eMsg <> "" Then eMsg = eMsg & ControlChars.CrLf
            ' The user and machine stores are tried when the licence is not a server licence, or
            ' when the file write failed. The two attempts are independent: either one succeeding
            ' marks the registration OK, while any failure sets the error title.
            If bRegistrationError Or Not serverlicense(quantity) Then
                If saveUserLicense(winRegKey, winRegSetting) Then
                    newReg = New license(Me, userId, origCodeLT, _LL, quantity, CurrentDate, enumlicenseLocation.eByUser, winRegKey, winRegSetting)
                    eMsg = eMsg & "License for local user installed!"
                    bRegisteredOK = True
                Else
                    bRegistrationError = True
                    eMsg = eMsg & "Installation for local user FAILED!"
                End If
                If eMsg <> "" Then eMsg = eMsg & ControlChars.CrLf
                If saveSyreniaMachineRegistration(winRegKey, winRegSetting) Then
                    newReg = New license(Me, userId, origCodeLT, _LL, quantity, CurrentDate, enumlicenseLocation.eByMachine, winRegKey, winRegSetting)
                    eMsg = eMsg & "license now valid also for all other users on this machine!"
                    bRegisteredOK = True
                Else
                    bRegistrationError = True
                    eMsg = eMsg & "Could not install license for other users on this machine" & ControlChars.CrLf & _
                                  "You need Administrator priviliges to fullfill this installation!"
                End If
            End If
            Dim Style As MsgBoxStyle = MsgBoxStyle.OkOnly
            If bRegistrationError Then
                Style = MsgBoxStyle.Critical
            End If
            Dim Title As String = "Installation succeed!"
            If bRegistrationError Then
                Title = "A part of the installation failed!"
            End If
            MsgBox(eMsg, Style, Title)
            ' eRegistrationOK is returned only when at least one store was written.
            If bRegisteredOK Then
                Return enumTryToRegisterReturn.eRegistrationOK
            End If
        End If
        Exit Function
L2:
    End Function

    ''' <summary>
    ''' Writing and checking both call this function, so they must pass identical type, level,
    ''' quantity, userId and algorithm to produce equal codes.
    ''' </summary>
    Private Function codeForRegisterInfo(ByVal userId As String, ByVal LT As enumlicenseType, ByVal LL As Integer, ByVal quantity As Integer, ByVal Alg As Integer) As String
        codeForRegisterInfo = ""
        Dim codeStr As String = encodeLTLLQ_Char(LT) & encodeLTLLQ_Char(LL) & encodeLTLLQ_Char(quantity) & userId
        codeForRegisterInfo = EncodeString(codeStr, RegEncodeSeed, Alg, 8)
    End Function
    ''' <summary>
    ''' Collects all stored licences and picks the one with the latest date. On a tie, a machine or
    ''' file licence is preferred over a user one. The chosen licence is then mirrored between the
    ''' user and machine stores.
    ''' </summary>
    Public Function ValidateProgramStart(ByRef retUserId As String, ByRef retRegDate As Date, ByRef retQuantity As Integer) As Boolean
        'Out: retUserId, retRegDate, retQuantitiy
        On Error GoTo L0
        Dim nReg As Integer = collectlicenses()
        ' With no valid licence, it returns False and leaves the outputs unchanged.
        If nReg = 0 Then
            ValidateProgramStart = False
            Exit Function
        End If
        Dim bestLic As license = Nothing
        For Each reg As license In licenses
            ' Example: two licences with the same date, a user one first and then a machine one,
            ' end with the machine one chosen. Once the chosen licence is machine-wide, a later
            ' file licence with the same date does not replace it.
            If bestLic Is Nothing OrElse bestLic.dated < reg.dated Then
                bestLic = reg
            ElseIf bestLic.dated = reg.dated AndAlso bestLic.byLocation <> enumlicenseLocation.eByMachine AndAlso _
                   (reg.byLocation = enumlicenseLocation.eByMachine Or reg.byLocation = enumlicenseLocation.eByFile) Then
                bestLic = reg
            End If
        Next
        With bestLic
            retUserId = .userId
            retRegDate = .dated
            retQuantity = .quantity
        End With
        If bestLic.byLocation = enumlicenseLocation.eByUser Then
            'in case license by another user of this machine:
            'in order to avoid equal licensecode but different userid,
            'licensecode of another user is foced to be installed also as machineglobal
            saveSyreniaMachineRegistration(bestLic.winRegKey, bestLic.winRegSetting)
        End If
        ValidateProgramStart = True

        Dim localLic As Boolean = False
        ' Looks for any user-stored licence, not only the chosen one.
        For Each reg As license In licenses
            If reg.byLocation = enumlicenseLocation.eByUser Then
                localLic = True
                Exit For
            End If
        Next
        If bestLic IsNot Nothing AndAlso bestLic.byLocation = enumlicenseLocation.eByMachine And Not localLic Then
            saveUserLicense(bestLic.winRegKey, bestLic.winRegSetting)
        End If
        Exit Function
' An error after the function was set to True still returns True.
L0:     MsgBox("Could not validate programstart: " & Err.Description)
    End Function
End Class
