''' <summary>
''' Remembers, for each reference chain, an alignment offset along with the horizontal scroll value,
''' scroll maximum and years-per-length scale, so a view can restore them when that reference is
''' active again. saveOffset stores or overwrites the entry for mdiDendro.refChain. getOffset
''' returns that entry's values, or falls back to the difference between the two chains' dating
''' years.
''' </summary>
Friend Class offsetInfoKeeper
    Private Class offsetInfo
        Friend _offset As Integer = 0
        Friend _refChain As ringChain
        Friend _hScrollValue As Integer
        Friend _hScrollMax As Integer
        Friend _yearsPerLng As Integer
    End Class
    Private offsetInfos As Collection


    ''' <summary>
    ''' Looks up the entry for the current mdiDendro.refChain, not for myRingchain. The ByRef
    ''' outputs are filled only when an entry is found and are left untouched by the fallback.
    ''' </summary>
    Public Function getOffset(ByVal myRingchain As ringChain, ByRef hScrollValue As Integer, ByRef hScrollMax As Integer, ByRef yearsPerLng As Integer) As Integer
        Dim anOffsetInfo As offsetInfo = Nothing
        Dim found As Boolean

        found = False
        If Not offsetInfos Is Nothing Then
            'Die anderen refChain-Offsets suchen:
            For Each anOffsetInfo In offsetInfos
                If anOffsetInfo._refChain Is mdiDendro.refChain Then
                    hScrollValue = anOffsetInfo._hScrollValue
                    hScrollMax = anOffsetInfo._hScrollMax
                    yearsPerLng = anOffsetInfo._yearsPerLng
                    Return anOffsetInfo._offset
                End If
            Next
        End If
        ' Fallback when nothing is stored: if the reference has yearDated 1650 and this chain
        ' 1600, both dated, the result is 50; otherwise it is 0.
        If myRingchain.dated And mdiDendro.refChain.dated Then
            Return mdiDendro.refChain.yearDated - myRingchain.yearDated
        Else
            Return 0
        End If
    End Function


    Public Sub saveOffset(ByVal offset As Integer, ByVal hScrollValue As Integer, ByVal hScrollMax As Integer, ByVal yearsPerLng As Integer)
        Dim anOffsetInfo As offsetInfo = Nothing
        Dim found As Boolean

        found = False
        If offsetInfos Is Nothing Then
            offsetInfos = New Collection
        End If
        'Suchen:
        For Each anOffsetInfo In offsetInfos
            ' Entries match by object identity, so there is one entry per reference chain
            ' instance, and Exit For leaves anOffsetInfo on the match to be overwritten.
            If anOffsetInfo._refChain Is mdiDendro.refChain Then
                found = True
                Exit For
            End If
        Next
        'Überschreiben:
        If Not found Then
            anOffsetInfo = New offsetInfo()
            offsetInfos.Add(anOffsetInfo)
            anOffsetInfo._refChain = mdiDendro.refChain
        End If
        With anOffsetInfo
            ._offset = offset
            ._hScrollValue = hScrollValue
            ._hScrollMax = hScrollMax
            ._yearsPerLng = yearsPerLng
        End With
    End Sub

End Class
