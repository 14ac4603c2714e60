Option Explicit On

''' <summary>
''' Collects a string that arrives as a series of posted messages, two bytes per message, and raises
''' StringOK once the terminating message is seen.
''' </summary>
Public Class BuildPostString
Inherits System.ComponentModel.Component

#Region " Component Designer generated code "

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

		'This call is required by the Component Designer.
		InitializeComponent()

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

	'Required by the Component Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Component Designer
	'It can be modified using the Component Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		components = New System.ComponentModel.Container
	End Sub

#End Region

	Public Event StringOK(ByVal Result As String)
	''' <summary>
	''' Starts empty (upper bound -1) and keeps the bytes received so far between calls.
	''' </summary>
	Private tempA(-1) As Byte

	' PostMessage: stubs/twinMessages.vb carries the messages to the other program over loopback
    ''' <summary>
    ''' A pair of zero bytes ends the string. Any other pair is appended, so a UTF-16 character
    ''' whose two bytes are both zero cannot be carried.
    ''' </summary>
    Public Sub BuildString(ByVal msgChar1 As Byte, ByVal msgChar2 As Byte)
        If msgChar1 <> 0 Or msgChar2 <> 0 Then
            ' Grows the buffer by exactly two bytes per call. For example, after three data
            ' messages it holds 6 bytes.
            Dim tempB(tempA.Length + 1) As Byte
            tempA.CopyTo(tempB, 0)
            tempB(tempA.Length) = msgChar1
            tempB(tempA.Length + 1) = msgChar2
            ReDim tempA(tempB.Length - 1)
            tempB.CopyTo(tempA, 0)
        Else
            ' Decoded as UTF-16 little-endian, the same encoding PostString uses for splitting.
            Dim tempString As String = Text.Encoding.Unicode.GetString(tempA)
            RaiseEvent StringOK(tempString)
            ' Reset here so the next string does not start with this one's bytes.
            ReDim tempA(-1)     'empty the string contents
        End If
    End Sub

    Public Sub PostString(ByVal hwnd As Integer, ByVal msgId As Integer, ByVal stringMessage As String)
        'tempA() is the string
        'split it to parts that contain 2 byte and send by posting to the form

        Dim tempA() As Byte = Text.Encoding.Unicode.GetBytes(stringMessage)
        Dim i As Integer

        ' Unicode.GetBytes always gives an even byte count, so i + 1 stays inside the array.
        For i = 0 To tempA.Length - 1 Step 2
            PostMessage(hwnd, msgId, tempA(i), tempA(i + 1))
        Next

        ' The zero pair tells the receiving BuildString that the string is complete.
        PostMessage(hwnd, msgId, 0, 0)
    End Sub

End Class
