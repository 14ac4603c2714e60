' Fetches the whole text of the resource named by path through WebRequest and returns it as a
' string. Any failure puts the error description in erMsg, and control still runs the cleanup that
' closes the reader, stream and response.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Net
Module getExternal
	
	Function fileContent(ByVal path As String, ByRef erMsg As String) As String
		Dim objStream As Stream
		Dim objRequest As WebRequest
		Dim objResponse As WebResponse
		Dim objReader As StreamReader
		
		On Error GoTo err_Renamed
		erMsg = ""
		objRequest = WebRequest.Create(path)
		' Each object is set to Nothing before it is assigned, so the cleanup checks work however
		' far the request got.
		objResponse = Nothing
		objResponse = objRequest.GetResponse
		objStream = Nothing
		objStream = objResponse.GetResponseStream
		objReader = Nothing
		objReader = New StreamReader(objStream)
		fileContent = objReader.ReadToEnd()
1:		If Not objReader Is Nothing Then objReader.Close()
		If Not objStream Is Nothing Then objStream.Close()
		If Not objResponse Is Nothing Then objResponse.Close()
		Exit Function
err_Renamed: 
		erMsg = Err.Description
		GoTo 1
	End Function
End Module
