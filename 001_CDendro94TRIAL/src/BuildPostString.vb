Imports System.Text
Imports System.Runtime.InteropServices
Public Class BuildPostString
    Inherits System.ComponentModel.Component
    Public Event StringOK(ByVal Result As String)

    Private tempA() As Byte = {}

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If Not (container Is Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows.Forms Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows.Forms Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#End Region

    ' PostMessage: stubs/twinMessages.vb carries the messages to the other program over loopback

    ''' <summary>
    ''' Each call carries one UTF-16 code unit, low byte then high. Both bytes zero ends the string.
    ''' </summary>
    Public Sub BuildString(ByVal msgChar1 As Byte, ByVal msgChar2 As Byte)

        Dim tempB() As Byte
        Dim tempC As String

        If msgChar1 <> 0 Or msgChar2 <> 0 Then
            ' The buffer grows by two bytes on every call, so the whole buffer is copied each
            ' time.
            ReDim tempB(tempA.Length + 1)

            Array.Copy(tempA, tempB, tempA.Length)

            tempB(tempA.Length) = msgChar1
            tempB(tempA.Length + 1) = msgChar2

            ReDim tempA(tempB.Length - 1)
            Array.Copy(tempB, tempA, tempB.Length)
        Else
            ' A U+0000 character inside the text also arrives as two zeros and ends the string
            ' there.
            tempC = System.Text.Encoding.Unicode.GetString(tempA)
            RaiseEvent StringOK(tempC)
            ' Resets the buffer so the next message starts fresh.
            ReDim tempA(-1)
        End If
    End Sub

    Public Sub PostString(ByVal hwnd As Integer, ByVal msgId As Integer, ByVal stringMessage As String)
        Dim tempA() As Byte
        Dim j As Integer

        ' UTF-16 output always has an even length, so j + 1 stays in range.
        tempA = System.Text.Encoding.Unicode.GetBytes(stringMessage)
        For j = 0 To tempA.Length - 1 Step 2
            PostMessage(hwnd, msgId, tempA(j), tempA(j + 1))
        Next j
        ' Terminator pair that makes the receiver raise StringOK.
        PostMessage(hwnd, msgId, 0, 0)
    End Sub
End Class
