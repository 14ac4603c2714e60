' Stand-in for the Windows calls that hand file names between the two programs, which can't be had here: user32
' PostMessage and SetForegroundWindow, AppActivate, Process.MainWindowHandle, the name of a program that Mono runs
' (its process is "mono") and the start of the other program. Each program listens on a loopback port (127.0.0.1)
' derived from its process id; a "window handle" is that port, and a posted message reaches the listening window's
' WndProc on its UI thread.
Public Module twinMessages

    Private Const WM_ACTIVATE As Integer = 6
    Private window As Form
    ' Messages wait here in the order they came: Mono runs BeginInvoke calls out of order.
    Private ReadOnly inbox As New Collections.Concurrent.ConcurrentQueue(Of Integer())

    ' Below the ports Linux hands out to outgoing connections.
    Private Function portOf(ByVal processId As Integer) As Integer
        Return 20000 + processId Mod 12000
    End Function

    ''' <summary>
    ''' The program's name: for a process run by Mono, the name of the .exe on its command line.
    ''' </summary>
    Public Function ProcessName(ByVal p As Process) As String
        Dim cmdline As String = "/proc/" & p.Id & "/cmdline"
        If IO.Path.GetFileName(p.ProcessName).StartsWith("mono", StringComparison.OrdinalIgnoreCase) AndAlso IO.File.Exists(cmdline) Then
            For Each arg As String In IO.File.ReadAllText(cmdline).Split(ChrW(0))
                If arg.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then Return IO.Path.GetFileNameWithoutExtension(arg.Replace("\"c, "/"c))
            Next
        End If
        Return p.ProcessName
    End Function

    ''' <summary>
    ''' Starts the program of p. Off Windows an .exe (a .NET program) is started as "mono <exe>", its path written with
    ''' forward slashes.
    ''' </summary>
    Public Function Start(ByVal p As Process) As Boolean
        Dim exe As String = p.StartInfo.FileName
        If IO.Path.DirectorySeparatorChar = "/"c AndAlso exe.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then
            p.StartInfo.FileName = "mono"
            p.StartInfo.Arguments = """" & exe.Replace("\"c, "/"c) & """ " & p.StartInfo.Arguments
            p.StartInfo.UseShellExecute = False
        End If
        Return p.Start()
    End Function

    ''' <summary>
    ''' Starts receiving, once, the messages posted to this program; they go to the WndProc of mainWindow.
    ''' </summary>
    Public Sub Listen(ByVal mainWindow As Form)
        If window IsNot Nothing Then Return
        window = mainWindow
        Dim server As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, portOf(Process.GetCurrentProcess().Id))
        Try
            server.Start()
        Catch ex As Net.Sockets.SocketException
            Return ' the port is taken: no messages reach this program
        End Try
        Dim t As New Threading.Thread(Sub() receive(server))
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub receive(ByVal server As Net.Sockets.TcpListener)
        Do
            Using client As Net.Sockets.TcpClient = server.AcceptTcpClient(), reader As New IO.BinaryReader(client.GetStream())
                Try
                    Dim writer As New IO.BinaryWriter(client.GetStream())
                    writer.Write(Process.GetCurrentProcess().Id) ' who answers
                    writer.Flush()
                    inbox.Enqueue(New Integer() {reader.ReadInt32(), reader.ReadInt32(), reader.ReadInt32()})
                    window.BeginInvoke(New MethodInvoker(AddressOf deliver))
                Catch ex As IO.IOException
                    ' MainWindowHandle only looked whether the window is there
                End Try
            End Using
        Loop
    End Sub

    Private Sub deliver()
        Dim m() As Integer = Nothing
        Do While inbox.TryDequeue(m)
            If m(0) = WM_ACTIVATE Then
                window.Activate()
            Else
                window.WindowTarget.OnMessage(Message.Create(window.Handle, m(0), New IntPtr(m(1)), New IntPtr(m(2))))
            End If
        Loop
    End Sub

    ''' <summary>
    ''' The "window handle" of a program that listens, else Zero (its window isn't there yet).
    ''' </summary>
    Public Function MainWindowHandle(ByVal p As Process) As IntPtr
        Try
            Using client As New Net.Sockets.TcpClient() With {.ReceiveTimeout = 1000}
                client.Connect(Net.IPAddress.Loopback, portOf(p.Id))
                If New IO.BinaryReader(client.GetStream()).ReadInt32() = p.Id Then Return New IntPtr(portOf(p.Id))
            End Using
        Catch ex As Exception When TypeOf ex Is Net.Sockets.SocketException OrElse TypeOf ex Is IO.IOException
        End Try
        Return IntPtr.Zero
    End Function

    ''' <summary>
    ''' Queues the message for the window of hwnd; 0 when there is no such window.
    ''' </summary>
    Public Function PostMessage(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        Try
            Using client As New Net.Sockets.TcpClient()
                client.Connect(Net.IPAddress.Loopback, hwnd)
                Call New IO.BinaryReader(client.GetStream()).ReadInt32() ' the listener's process id, not needed here
                Dim writer As New IO.BinaryWriter(client.GetStream())
                writer.Write(wMsg) : writer.Write(wParam) : writer.Write(lParam)
                writer.Flush()
            End Using
            Return 1
        Catch ex As Exception When TypeOf ex Is Net.Sockets.SocketException OrElse TypeOf ex Is IO.IOException OrElse TypeOf ex Is ArgumentOutOfRangeException
            Return 0
        End Try
    End Function

    Public Function SetForegroundWindow(ByVal hWnd As IntPtr) As Long
        Return PostMessage(hWnd.ToInt32(), WM_ACTIVATE, 0, 0)
    End Function

    Public Sub AppActivate(ByVal ProcessId As Integer)
        SetForegroundWindow(MainWindowHandle(Process.GetProcessById(ProcessId)))
    End Sub

End Module
