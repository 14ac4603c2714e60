Partial Friend Class clsTextBlock

    ''' <summary>
    ''' The value of key, the same as the default propertyValue(key).
    ''' </summary>
    Public Function value(ByVal key As String) As String
        value = propertyValue(key)
    End Function

    ''' <summary>
    ''' Inverse of encodeAsKeyedInfo: each row made only of "key=value; " entries sets those keys,
    ''' any other row is appended to the comment. Example: "SiteId=ABC; Elev=120; " sets two keys,
    ''' "sampled in 2014" becomes a comment row and "Comment=one=two" the comment row "one=two".
    ''' </summary>
    Public Sub decodeKeyedInfoAndComments(ByVal text As String)
        Dim rows() As String = {}
        Dim rowCount As Integer = 0
        Dim entries() As String
        Dim key As String = ""
        Dim keyValue As String = ""
        Dim keyed As Boolean
        getRowsFromMultiRowString(text, rows, rowCount)
        For i As Integer = 1 To rowCount
            If Trim(rows(i)) = "" Then Continue For
            entries = Split(rows(i), ";")
            keyed = True
            For Each entry As String In entries
                If Trim(entry) <> "" AndAlso Not looksastagged(entry) Then keyed = False
            Next
            If keyed Then
                For Each entry As String In entries
                    If looksastagged(entry, key, keyValue) Then
                        If UCase(key) = "COMMENT" Then
                            comment(True) = Trim(keyValue)
                        Else
                            propertyValue(key) = Trim(keyValue)
                        End If
                    End If
                Next
            Else
                comment(True) = removeCommentTagsFromValue(rows(i))
            End If
        Next i
    End Sub

End Class
