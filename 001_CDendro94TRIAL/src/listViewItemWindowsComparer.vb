' Orders ListView items for sorting by the formInfoClass object held in each item's Tag. Items
' without such a tag count as root items. Collections sort before root items, and root items sort
' before samples. Two items of the same kind are ordered by their alias names.
Imports System.Collections
Imports System.Windows.Forms
Public Class listViewItemWindowsComparer
    Implements IComparer
    Private col As Integer
    Private order As SortOrder
    Public Sub New()
        col = 0
        order = SortOrder.Ascending
    End Sub

    Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
        col = column
        Me.order = order
    End Sub
#Region "IComparer Members"

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        'returns 1 if x is greater than y
        'returns 0 if x is equal to y
        'returns -1 if x is less than y
        Dim compareResult As Integer = -1
        Dim itemx As ListViewItem
        Dim itemy As ListViewItem
        itemx = CType(x, ListViewItem)
        itemy = CType(y, ListViewItem)
        ' specific sort implemention
        Dim fix, fiy As formInfoClass
        fix = Nothing
        fiy = Nothing
        If Not itemx Is Nothing AndAlso Not itemx.Tag Is Nothing AndAlso TypeOf itemx.Tag Is formInfoClass Then fix = itemx.Tag
        If Not itemy Is Nothing AndAlso Not itemy.Tag Is Nothing AndAlso TypeOf itemy.Tag Is formInfoClass Then fiy = itemy.Tag
        ' When neither tag holds a formInfoClass, both items are root items and compare equal.
        If fix Is Nothing And fiy Is Nothing Then
            Compare = 0 ' both are rootItems: equal
            Exit Function
        End If
        ' A root item sorts after a collection but before a sample, and the mirrored branch below
        ' gives the opposite sign.
        If fix Is Nothing Then
            If fiy.isFrmSample Then ' the rootItems are not of the same type: rootItem<>sampleItem<>subCollectionItem
                Compare = -1
                Exit Function
            ElseIf fiy.isFrmCollection Then
                Compare = 1
                Exit Function
            End If
        ElseIf fiy Is Nothing Then
            If fix.isFrmCollection Then
                Compare = -1
                Exit Function
            ElseIf fix.isFrmSample Then
                Compare = 1
                Exit Function
            End If
        End If
        ' When the kinds differ, a collection always comes before a sample. Items of the same kind
        ' fall through to the alias comparison.
        If fix.isFrmCollection And fiy.isFrmSample Then
            Compare = -1
            Exit Function
        End If
        If fix.isFrmSample And fiy.isFrmCollection Then
            Compare = 1
            Exit Function
        End If
        Dim col1 As String = fix.aliasName
        Dim col2 As String = fiy.aliasName
        Dim index As Integer = 1
        Dim word1 As String = getword(col1, index)
        Dim word2 As String
        Dim testnumber1 As Integer = 0
        Dim testNumber2 As Integer = 0
        ' The index is reset so the second word is taken from the same position as the first.
        index = 1
        word2 = getword(col2, index)
        ' When the first word of both aliases is accepted as an integer, the comparison is
        ' numeric. Example: "12 x" against "9 y" gives 1 because 12 > 9, whereas a string
        ' comparison would put "12" first.
        If isInteger(word1, testnumber1) And isInteger(word2, testNumber2) Then
            Dim n1, n2 As Integer
            n1 = CType(word1, Integer)
            n2 = CType(word2, Integer)
            If n1 < n2 Then
                compareResult = -1
            ElseIf n1 = n2 Then
                compareResult = 0
            Else
                compareResult = 1
            End If
        Else
            ' Otherwise the whole aliases are compared with String.Compare, which is
            ' culture-sensitive and case-sensitive.
            compareResult = String.Compare(col1, col2)
        End If
        Compare = compareResult
    End Function

#End Region
End Class
