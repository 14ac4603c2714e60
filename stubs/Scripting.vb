' Stand-in for the COM library Scripting (FileSystemObject, TextStream), which can't be had here: reads text files
' through System.IO. Lines end at LF (a CR before it is dropped), as the COM text stream reads them.
Namespace Scripting

    Public Enum IOMode
        ForReading = 1
    End Enum

    Public Enum Tristate
        TristateUseDefault = -2
    End Enum

    Public Class FileSystemObject

        Public Function OpenTextFile(ByVal FileName As String, Optional ByVal IOMode As IOMode = IOMode.ForReading,
                                     Optional ByVal Create As Boolean = False,
                                     Optional ByVal Format As Tristate = Tristate.TristateUseDefault) As TextStream
            Return New TextStream(New System.IO.StreamReader(FileName, System.Text.Encoding.Default))
        End Function

    End Class

    Public Class TextStream

        Private reader As System.IO.StreamReader

        Friend Sub New(ByVal r As System.IO.StreamReader)
            reader = r
        End Sub

        Public ReadOnly Property AtEndOfStream() As Boolean
            Get
                Return reader.Peek() < 0
            End Get
        End Property

        Public Function ReadLine() As String
            Dim sb As New System.Text.StringBuilder
            Dim c As Integer = reader.Read()
            Do While c >= 0 AndAlso c <> 10
                sb.Append(ChrW(c))
                c = reader.Read()
            Loop
            If sb.Length > 0 AndAlso sb(sb.Length - 1) = vbCr Then sb.Length -= 1
            Return sb.ToString()
        End Function

        Public Sub Close()
            reader.Close()
        End Sub

    End Class

End Namespace
