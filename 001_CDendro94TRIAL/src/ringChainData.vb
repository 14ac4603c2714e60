''' <summary>
''' Snapshot of one collection member for plotting the members in the collection's window: its
''' normalized values (dW), its ring widths as detrended for display and its labels, taken from a
''' ringChain loaded for the member. Arrays are indexed from 1; index 0 is unused.
''' </summary>
Friend Class ringChainData
    Public memberName As String
    Public offsetInCollection As Integer
    Public dWn As Integer
    Public rings As Integer
    Public dW_Value() As Single
    Public isRWidthValue() As Single
    Public isLbl() As String

    Public Sub save_dWrW_data(ByVal rc As ringChain, ByVal offset As Integer)
        Dim ix As Integer
        Dim rW() As Single = rc.isRWidthDetrended()
        If rW Is Nothing Then rW = rc.Rwidth
        offsetInCollection = offset
        dWn = rc.dWn()
        rings = rc.rings
        ReDim dW_Value(dWn)
        ReDim isRWidthValue(rings)
        ReDim isLbl(rings)
        For ix = 1 To dWn
            dW_Value(ix) = rc.isDW(ix)
        Next ix
        For ix = 1 To rings
            isRWidthValue(ix) = rW(ix)
            rc.isLbl(ix, isLbl(ix))
        Next ix
    End Sub
End Class
