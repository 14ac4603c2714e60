Friend Module paramFileAdmin
    Dim baseName As String
    Dim tryWriteParamToApplicationPath As Boolean = True
    Dim _fullParamFilename As String = "" ' full path

    Public Function fullParamFilename() As String
        Return (_fullParamFilename)
    End Function

    ''' <summary>
    ''' Prepends "\" when missing, since the name is appended straight to a directory path. Returns
    ''' False when no file exists, and then fileNumber is left unchanged.
    ''' </summary>
    Public Function paramFileOpenInput(ByVal useAsBaseName As String, ByRef fileNumber As Integer, Optional ByRef actualName As String = "") As Boolean
        On Error GoTo errorExit
        Dim fileFound As Boolean
        If (Not useAsBaseName.StartsWith("\")) Then
            useAsBaseName = "\" & useAsBaseName
        End If
        baseName = useAsBaseName

        ' Only the first call chooses the location, trying the user application data path before
        ' the program directory. Later calls reuse the stored full path, even if they pass another
        ' base name.
        If _fullParamFilename = "" Then
            'first time
            'We try first to open the parameter file from the user application directory
            _fullParamFilename = Application.UserAppDataPath & baseName
            fileFound = lookfile(_fullParamFilename)
            If fileFound Then
                'Once we have found a "parameterfile" file, we don't try to copy the params
                'file tot application path. This will prevemnt the removal of a local version
                'of the parameterfile is started from a "non writeable device"
                tryWriteParamToApplicationPath = False
            Else
                _fullParamFilename = My.Application.Info.DirectoryPath & baseName
                'here we try to load from this, just check if the file really exists
                fileFound = lookfile(_fullParamFilename)
            End If
        Else
            fileFound = lookfile(_fullParamFilename)
        End If

        If fileFound Then
            fileNumber = FreeFile()
            FileOpen(fileNumber, _fullParamFilename, OpenMode.Input)
        End If
        ' Set even when nothing was found, so on a first call it holds the program-directory path.
        actualName = _fullParamFilename
        Return (fileFound)
errorExit:
        errorMessage("Could not open " & _fullParamFilename & " for input.")
        Return (False)
    End Function

    ''' <summary>
    ''' Requires an earlier paramFileOpenInput call, because baseName is only set there. writtenTo
    ''' gets the full name of the file opened.
    ''' </summary>
    Public Function paramFileOpenOutput(ByRef fileNumber As Integer, Optional ByRef writtenTo As String = "") As Boolean
        On Error GoTo errorExit
        If baseName = "" Then
            MsgBox("Program error. The parameter file name has not been initialized through an intial read operation!")
            Return (False)
        End If
writeInAppPath:
        If tryWriteParamToApplicationPath Then
            _fullParamFilename = My.Application.Info.DirectoryPath & baseName
        Else
            _fullParamFilename = Application.UserAppDataPath & baseName
        End If
        fileNumber = FreeFile()
        FileOpen(fileNumber, _fullParamFilename, OpenMode.Output)
        writtenTo = _fullParamFilename
        Return (True)
errorExit:
        ' On failure the write is retried once in user application data. The flag stays False, so
        ' later writes go there directly.
        If tryWriteParamToApplicationPath Then
            'try in the usere application data path
            tryWriteParamToApplicationPath = False
            Resume writeInAppPath
        Else
            errorMessage("Could not write parameter file " & _fullParamFilename)
            Return (False)
        End If
    End Function

    ''' <summary>
    ''' Closes a file opened by paramFileOpenInput/Output. File numbers belong to the assembly that opened
    ''' them, so part 001 closes the file here and opens the same name in its own file table.
    ''' </summary>
    Public Sub paramFileClose(ByVal fileNumber As Integer)
        FileClose(fileNumber)
    End Sub

    Public Sub killParamFile()
        ' Any error is ignored, so a failed delete leaves the file in place without notice.
        On Error GoTo errorExit
        If lookfile(_fullParamFilename) Then
            Kill(_fullParamFilename)
        End If
        Exit Sub
errorExit:
    End Sub

    Public Sub setAcceptedlicense()
        Dim toldDiscFilename As String = "\toldDisc.tmp"
        Dim toldDiscFullFilename As String = My.Application.Info.DirectoryPath & toldDiscFilename
        Dim c_discFileNumber As Integer
        ' This local shadows the module field, so the parameter-file write location is not
        ' affected here.
        Dim tryWriteParamToApplicationPath As Boolean = False
        On Error GoTo errorExit
writeInAppPath:
        c_discFileNumber = FreeFile()
        FileOpen(c_discFileNumber, toldDiscFullFilename, OpenMode.Output)
        PrintLine(c_discFileNumber, "Told and accepted license")
        FileClose(c_discFileNumber)
        Exit Sub
errorExit:
        FileClose(c_discFileNumber)
        If Not tryWriteParamToApplicationPath Then
            tryWriteParamToApplicationPath = False
            toldDiscFullFilename = Application.UserAppDataPath & toldDiscFilename
            GoTo writeInAppPath
        End If
        Exit Sub
    End Sub

    Public Function hasAcceptedLicense() As Boolean
        Dim toldDiscFilename As String = "\toldDisc.tmp"
        Dim toldDiscFullFilename As String = My.Application.Info.DirectoryPath & toldDiscFilename
        Dim c_discFullFilename As String = Application.UserAppDataPath & toldDiscFilename

        ' True when the marker exists in either directory. Its content is not checked.
        If Not lookfile(toldDiscFullFilename) Then
            If Not lookfile(c_discFullFilename) Then
                Return False
            End If
        End If
        Return (True)
    End Function
End Module
