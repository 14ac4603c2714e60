' Finds, brings forward or starts a companion program named by prgId1, then hands it a command
' string through BS. enterTwinProgram drives this: it reuses the process remembered from an
' earlier call, else searches running processes by name, else launches the path from
' twinProgramKey, which may ask the user with a file dialog. The overridable members are empty
' defaults for subclasses to fill in. With the base versions the command is empty, so nothing is
' posted.
Imports System.IO
Public Class twinCommunication
    Public WithEvents BS As BuildPostString
    Public prgId1 As String
    Public prgId2 As String

    Public Sub New(ByVal _prgId1 As String, ByVal _prgId2 As String, ByVal _BS As BuildPostString)
        prgId1 = _prgId1
        prgId2 = _prgId2
        BS = _BS
    End Sub

    Public Function twinProgram_getHelpToFindYourVersion(ByRef exeFileName As String, ByRef cancelled As Boolean) As Boolean
        ' Any runtime error jumps to noSuccess with fileIsValid still False, so the user sees the
        ' failure message and the function returns False.
        On Error GoTo noSuccess
        Dim ofd As OpenFileDialog
        Dim fileIsValid As Boolean = False
        exeFileName = ""
        cancelled = False

        ofd = New OpenFileDialog

        ofd.InitialDirectory = frmAbout.syreniaDirectory()
        ofd.Filter = prgId1 & " .exe file (" & prgId1 & "*.exe)|" & prgId1 & "*.exe"
        ofd.FilterIndex = 1
        ofd.Title = "Locate your " & prgId1 & "*.exe file to call from " & prgId2


        ' Any dialog result other than OK sets cancelled, which suppresses the failure message
        ' below.
        If ofd.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            cancelled = True
        Else
            ' Returns the default False without showing any message.
            If ofd.FileName = "" Then Exit Function

            Dim locationInfo As String = ""
            Dim shortFname As String
            shortFname = Mathlib.removePath(ofd.FileName, locationInfo)

            Dim lcFilename As String
            lcFilename = LCase(ofd.FileName)
            ' The full path only has to contain ".exe" somewhere, case-insensitively, and the bare
            ' file name must begin with prgId1 in any case. For example, with prgId1 "Abc",
            ' "C:\x\abcdef.EXE" passes.
            If InStr(lcFilename, ".exe") > 0 And shortFname.StartsWith(prgId1, True, Nothing) Then
                exeFileName = ofd.FileName
                ' The accepted path goes to the subclass's save override, so the next
                ' twinProgramKey call can return it without a dialog.
                save_TwinProgramExeFileName(exeFileName)
                fileIsValid = True
            End If
        End If
noSuccess:
        If Not (fileIsValid) And Not (cancelled) Then
            Dim msg As String = ""

            If cancelled Then
                msg = "Operation cancelled..." & vbCrLf
            End If
            msg = msg & "Could not find " & prgId1 & "! You have to start it through a shortcut or through your Windows Start button," & vbCrLf _
                             & "or - if " & prgId1 & " is already active - use the Alt-Tab keys to enter it!"
            MsgBox(msg)
        End If
        Return fileIsValid
    End Function

    ''' <summary>
    ''' Base version keeps nothing, so the dialog is offered again on every launch unless a subclass
    ''' stores the path.
    ''' </summary>
    Public Overridable Sub save_TwinProgramExeFileName(ByVal fullPathName As String)

    End Sub

    Public Overridable Function get_TwinProgramExeFileName() As String
        Return ""
    End Function

    Public Overridable Function CurrentPOS_Or_WIDFilenameCMD(Optional ByVal requestAsRef As Boolean = False) As String
        Return ""
    End Function

    ''' <summary>
    ''' Base version returns the Boolean default, False.
    ''' </summary>
    Public Overridable Function changedDataWithinACurrentPosfile() As Boolean

    End Function

    Sub enterTwinProgram(ByVal requestAsRef As Boolean)
        ' Static keeps the process across calls on this instance, so a later call can reactivate
        ' the same program instead of searching again.
        Static TwinProgramPointer As Process

        Dim usedExistingVersionOfTP As Boolean = False
        If (Not TwinProgramPointer Is Nothing) Then
            'We found a twin program pointer
            If TwinProgramPointer.HasExited Then
                'It exited since the last time we used it. Do not try to use it!
            Else
                'It "lost focus" since the last time we saw it, but not because it exited. So try to reactivate it: 
                twinMessages.AppActivate(TwinProgramPointer.Id)
                usedExistingVersionOfTP = True
            End If
        End If
        If Not usedExistingVersionOfTP Then
            'We found no pointer, or the pointer turned out to point at a terminated twin program
            If Not findAndActivateTwinProgram(TwinProgramPointer) Then
                'We found no external twin program process. So we have to take the initiative and start a new one.
                startNewTwinProgram(TwinProgramPointer)
            Else
                'we found and activated an external twin program process (and TwinProgramPointer now points at it) 
            End If
        End If
        ' Posting needs a live process and a non-empty command. The emptiness test always uses the
        ' non-reference form of the command.
        If Not (TwinProgramPointer Is Nothing OrElse TwinProgramPointer.HasExited) And CurrentPOS_Or_WIDFilenameCMD(False) <> "" Then
            Dim hwnd As System.IntPtr
            ' Polls 51 times, 100 ms apart (about 5 seconds), because a freshly started process
            ' may not have a main window yet. Refresh makes the next read see a newly created
            ' window.
            For attempteCount As Integer = 0 To 50
                hwnd = twinMessages.MainWindowHandle(TwinProgramPointer)
                If hwnd <> System.IntPtr.Zero Then Exit For
                System.Threading.Thread.Sleep(100)
                TwinProgramPointer.Refresh()
            Next
            If hwnd = System.IntPtr.Zero Then
                MsgBox("Cannot communicate with " & prgId1 & "! Unknown reason!")
                Exit Sub
            End If
            ' The window handle is narrowed to 32 bits and sent with code 1024 plus the command
            ' built for requestAsRef.
            BS.PostString(hwnd.ToInt32, 1024, CurrentPOS_Or_WIDFilenameCMD(requestAsRef))
        End If

    End Sub

    Private Function findAndActivateTwinProgram(ByRef twinProgramProcess As Process) As Boolean
        On Error GoTo problem1
        twinProgramProcess = Nothing
        Dim newTP_Process As Process = Nothing
        ' Takes the first running process whose name equals prgId1 and stops there. If an error
        ' occurs, problem1 exits and the default False is returned.
        For Each newTP_Process In System.Diagnostics.Process.GetProcesses
            Select Case twinMessages.ProcessName(newTP_Process)
                Case prgId1
                    twinProgramProcess = newTP_Process
                    twinMessages.AppActivate(twinProgramProcess.Id)
                    Exit For
            End Select
        Next
        Return (Not twinProgramProcess Is Nothing)
problem1:
        Exit Function
    End Function

    ''' <summary>
    ''' Returns True only when a path was found; otherwise the pointer stays Nothing.
    ''' enterTwinProgram ignores this result and checks the pointer instead.
    ''' </summary>
    Private Function startNewTwinProgram(ByRef TwinProgramPointer As Process) As Boolean
        TwinProgramPointer = Nothing
        Dim TwinExeKey As String = twinProgramKey()
        If TwinExeKey <> "" Then
            TwinProgramPointer = New System.Diagnostics.Process()
            TwinProgramPointer.StartInfo.FileName = TwinExeKey
            TwinProgramPointer.StartInfo.UseShellExecute = True
            twinMessages.Start(TwinProgramPointer)
            Return True
        End If
    End Function

    Private Function twinProgramKey() As String
        Dim cancelled As Boolean = False
        Dim extl_TwinProgramKey As String = ""
        ' The path is chosen in this order: the subclass's saved path, then frmAbout's default,
        ' then the user's choice in the file dialog. Empty means no program can be started.
        Dim twinProgramEXEfile As String = get_TwinProgramExeFileName()
        If twinProgramEXEfile = "" Then
            twinProgramEXEfile = frmAbout.twinProgramKeyByDefault()
        End If
        If twinProgramEXEfile <> "" Then Return twinProgramEXEfile
        If twinProgram_getHelpToFindYourVersion(extl_TwinProgramKey, cancelled) Then
            Return extl_TwinProgramKey
        End If
        Return ""
    End Function


End Class
