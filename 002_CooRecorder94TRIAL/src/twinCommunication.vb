''' <summary>
''' Finds, starts or brings forward a companion program whose executable and process names begin
''' with prgId1, then passes it the current POS file name through BS as a posted window message.
''' enterTwinProgram drives the flow. It reuses a remembered process if one is still running, else
''' scans the running processes, else launches a path from get_TwinProgramExeFileName, a default, or
''' a file dialog. The Overridable members here return empty or False. A derived class must
''' therefore supply the saved path, the current file name and the unsaved-changes test before those
''' steps have any effect.
''' </summary>
Public Class twinCommunication
    Public prgId1 As String
    Public prgId2 As String
    Public WithEvents BS As BuildPostString
    Sub New(_prgId1 As String, _prgId2 As String, _BS As BuildPostString)
        prgId1 = _prgId1
        prgId2 = _prgId2
        Me.BS = _BS
    End Sub

    ''' <summary>
    ''' Returns True only when the chosen full path, lowercased, contains ".exe" and the bare file
    ''' name starts with prgId1, ignoring case. That path is then written to exeFileName and
    ''' persisted.
    ''' </summary>
    Public Function twinProgram_getHelpToFindYourVersion(ByRef exeFileName As String, ByRef cancelled As Boolean) As Boolean
        On Error GoTo L0
        Dim ttmp As String

        Dim ofd As OpenFileDialog
        Dim OKflag As Boolean = False
        exeFileName = ""
        cancelled = False

        ofd = New OpenFileDialog
        ofd.InitialDirectory = frmAbout.syreniaDirectory()

        ofd.Filter = prgId1 & " .exe file (" & prgId1 & "*.exe)" & "|" & prgId1 & "*.exe"
        ofd.FilterIndex = 1
        ofd.Title = "Locate your " & prgId1 & "*.exe file to call from " & prgId2
        ' A cancelled dialog jumps to L1, where the warning is skipped because cancelled is True.
        If ofd.ShowDialog <> Windows.Forms.DialogResult.OK Then cancelled = True : GoTo L1 ' If not OK - then cancelled = True : Then end
        ' An empty name returns False with no warning and with cancelled still False.
        If ofd.FileName = "" Then Exit Function ' => cancelled!
        Dim path As String = "" : Dim fname As String = MathLib.removePath(ofd.FileName, path)
        Dim ucase As String = LCase(ofd.FileName)
        If InStr(ucase, ".exe") > 0 And fname.StartsWith(prgId1, True, Nothing) Then
            exeFileName = ofd.FileName
            ' Persisting the path lets twinProgramKey use it on later calls without asking again.
            save_TwinProgramExeFileName(exeFileName)
            OKflag = True
        End If
L1:
        If Not OKflag And Not cancelled Then ' => Warning message
            ttmp = ""
            If cancelled Then ttmp = "Operation cancelled..." & vbCrLf
            ttmp = ttmp & "Could not find " & prgId1 & "! You have to start it through a shortcut or through your Windows Start button," & vbCrLf & _
                "or - if " & prgId1 & " is already active - use the Alt-Tab keys to enter it!"
            MsgBox(ttmp)
        End If
L0:
        Return OKflag
    End Function

    Public Overridable Sub save_TwinProgramExeFileName(fullPathName As String)
    End Sub

    Public Overridable Function get_TwinProgramExeFileName() As String
        Return ""
    End Function

    Public Overridable Function currentPOSFilename() As String
        Return ""
    End Function

    Public Overridable Function changedDataWithinACurrentPosfile() As Boolean
    End Function

    Public Sub enterTwinProgram(checkThatDataIsSaved As Boolean)
        ' Kept between calls on this instance, so a program found or started earlier is
        ' reactivated directly instead of rescanning all processes.
        Static lastTwinProgramProcess As Process = Nothing

        Dim twinProgramHwnd As IntPtr
        Dim i As Integer
        Dim flag As Boolean = False

        ' With unsaved changes, nothing is activated, started or sent.
        If checkThatDataIsSaved AndAlso changedDataWithinACurrentPosfile() Then
            MsgBox("Unsaved changes in file " & currentPOSFilename() & vbCrLf & "Please save your data before entering " & _
                        prgId1 & " using this icon!") : Exit Sub
        End If

        If lastTwinProgramProcess IsNot Nothing AndAlso Not lastTwinProgramProcess.HasExited Then ' Try to use the process whose pointer you saved
            ' Notice - if the program is closed by the user and restarted by something other than this button,
            '          this will fall apart!
            twinMessages.AppActivate(lastTwinProgramProcess.Id)

        ElseIf findAndActivateTwinProgram(lastTwinProgramProcess) Then ' The twin program is active
            ' Do nothing

        Else ' The twin program is not active, and not even open
            ' If no executable path can be obtained, lastTwinProgramProcess stays Nothing and no
            ' file name is sent.
            startNewTwinProgram(lastTwinProgramProcess)
        End If

        ' The file name is sent only when the process is alive, a POS file name is known and
        ' DataBox reports data.
        If lastTwinProgramProcess IsNot Nothing AndAlso Not lastTwinProgramProcess.HasExited And _
            currentPOSFilename() <> "" And DataBox.dataExist() Then
            ' Give the program the name of the POSfile for loading
            For i = 0 To 50
                ' A freshly started process may have no main window yet. Polling runs up to 51
                ' times with a 100 ms sleep after each miss, refreshing the process so its window
                ' handle is read again.
                twinProgramHwnd = twinMessages.MainWindowHandle(lastTwinProgramProcess)
                If twinProgramHwnd <> IntPtr.Zero Then Exit For
                Threading.Thread.Sleep(100) ' Wait maximimum 5 sec (50 * 100 msec) + time to refresh the process internals
                lastTwinProgramProcess.Refresh()
            Next i
            If twinProgramHwnd = IntPtr.Zero Then
                MsgBox("Cannot communicate with " & prgId1 & "! Unknown reason!") : Exit Sub
            Else
                ' Send the POSfile to the twin program that has already have been found or just opened
                If BS IsNot Nothing Then BS.PostString(twinProgramHwnd.ToInt32(), 1024, currentPOSFilename())
            End If
        End If
    End Sub

    Private Function findAndActivateTwinProgram(ByRef twinProgramProcess As Process) As Boolean
        On Error GoTo L0
        twinProgramProcess = Nothing
        Dim processingProgramProcess As Process = Nothing
        ' The first running process whose name starts with prgId1, ignoring case, is taken and
        ' brought forward. Any error jumps to L0 and the function returns False.
        For Each processingProgramProcess In Process.GetProcesses
            Dim uStr As String = twinMessages.ProcessName(processingProgramProcess)
            If uStr.StartsWith(prgId1, True, Nothing) Then
                twinProgramProcess = processingProgramProcess
                twinMessages.AppActivate(twinProgramProcess.Id)
                Exit For
            End If
        Next
        Return twinProgramProcess IsNot Nothing
L0:
    End Function

    Private Function startNewTwinProgram(ByRef TwinProgramPointer As Process) As Boolean
        ' Start or open the twin program!
        TwinProgramPointer = Nothing
        Dim prgKey As String = twinProgramKey()
        ' With no known path, the pointer stays Nothing and the function returns False.
        If prgKey <> "" Then
            TwinProgramPointer = New Process
            TwinProgramPointer.StartInfo.FileName = prgKey
            TwinProgramPointer.StartInfo.UseShellExecute = True
            twinMessages.Start(TwinProgramPointer)
            Return True
        End If
    End Function

    Private Function twinProgramKey() As String
        Dim OKflag As Boolean = False
        twinProgramKey = ""

        ' Sources are tried in order: the saved path, then frmAbout's default, then the file
        ' dialog.
        Dim prgKey As String = get_TwinProgramExeFileName()
        If prgKey = "" Then prgKey = frmAbout.twinProgramKeyByDefault()
        If prgKey <> "" Then
            Return prgKey
        End If
        ' The dialog writes the chosen path straight into this function's return value through
        ' ByRef, so success returns that path; otherwise the result is emptied.
        If twinProgram_getHelpToFindYourVersion(twinProgramKey, OKflag) Then Exit Function
        Return ""
    End Function
End Class
