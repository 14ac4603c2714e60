Module setForeground
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As IntPtr) As Long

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
