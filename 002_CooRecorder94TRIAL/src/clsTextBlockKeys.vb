''' <summary>
''' should be filled with a mutable set of keys for a clsTextblock
''' </summary>
Public Class clsTextBlockKeys
    ''' <summary>
    ''' The array has spare slots; _propertyKeys is the number in use.
    ''' </summary>
    Private _propertyKey() As String = {}
    Private _propertyKeys As Integer = 0
    ''' <summary>the incrementStep determines how much reDim Preserve grows the key array</summary>
    ''' <remarks></remarks>
    Private incrementStep As Integer = 2
    ''' <summary>
    ''' Matching ignores case and never adds the key.
    ''' </summary>
    Public Function knownKey(ByVal key As String) As Boolean
        Dim kcT As Integer = _propertyKeys - 1
        Dim uKey As String = UCase(key)
        For i = 0 To kcT
            If uKey = UCase(_propertyKey(i)) Then
                knownKey = True
                Exit Function
            End If
        Next
    End Function
    ''' <summary>
    ''' returns the number of key. If key is not known, it is added.</summary>
    Public Function keyNumber(ByVal key As String) As Integer
        ' Keys are unique regardless of case, and the first spelling is kept. When the array is
        ' full it grows to count+2 slots. Example: 0 gives 2, then 2 gives 4.
        Dim kcT As Integer = _propertyKeys - 1
        Dim uKey As String = UCase(key)
        For i = 0 To kcT
            If uKey = UCase(_propertyKey(i)) Then
                keyNumber = i + 1
                Exit Function
            End If
        Next
        If _propertyKeys = _propertyKey.Length Then
            ReDim Preserve _propertyKey(kcT + incrementStep)
        End If
        _propertyKeys += 1
        _propertyKey(_propertyKeys - 1) = key
        keyNumber = _propertyKeys
    End Function
    ''' <summary>returns the number of known keys</summary>
    ''' <remarks></remarks>
    Public Function propertyKeys() As Integer
        propertyKeys = _propertyKeys
    End Function
    ''' <summary>
    ''' The key for number x. 
    ''' First key is 1. If "keynumber" is not valid, "" (empty string) is returned.
    ''' This can be used that when the return is "", one has reached the last key.
    ''' It can be set; if setting to a nonnumber number, nothing happens.
    ''' </summary>
    ''' <param name="keyNumber"></param>
    Default Public Property propertyKey(ByVal keyNumber As Integer) As String
        Get
            ' Numbers are 1-based; out-of-range reads give "" and out-of-range writes are ignored.
            If keyNumber > 0 And keyNumber <= _propertyKeys Then
                propertyKey = _propertyKey(keyNumber - 1)
            Else
                propertyKey = "" ' empty string 
            End If
        End Get
        Set(ByVal Value As String)
            If keyNumber > 0 And keyNumber <= _propertyKeys Then
                _propertyKey(keyNumber - 1) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only the keys in use are copied, so the copy has no spare slots and its next new key grows
    ''' the array.
    ''' </summary>
    Public Function getcopy() As clsTextBlockKeys
        ' returns a full copy of object
        getcopy = MemberwiseClone()
        With getcopy
            Dim keyCount As Integer = propertyKeys() - 1
            ReDim ._propertyKey(keyCount)
            For i = 0 To keyCount
                ._propertyKey(i) = _propertyKey(i)
            Next i
        End With ' getcopy
    End Function
End Class
