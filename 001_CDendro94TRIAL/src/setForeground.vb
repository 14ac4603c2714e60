Module setForeground
    ' SetForegroundWindow: stubs/twinMessages.vb activates the window of the other program over loopback

    ''' <summary>
    ''' Asks Windows to bring the window owning this handle to the front and activate it.
    ''' </summary>
    Public Sub setForeGround(ByVal thatHandle As IntPtr)
        '
        Dim hWnd As IntPtr
        '
        hWnd = thatHandle
        SetForegroundWindow(hWnd)
        '
    End Sub
    '
End Module
