' Sorts the rows of a frmCollection ListView by one column. Compare can first put checked rows
' ahead of unchecked ones, and it reads that choice from the owning form's menu on every call. It
' then compares the first word of the column's text: as a Double in the ninth and tenth columns,
' as an integer in other columns after the first, and otherwise compares the full texts as
' case-insensitive text. The col, order and myFrmCollection fields must be set before the ListView
' sorts with this comparer.
Partial Friend Class frmCollection
    Inherits System.Windows.Forms.Form

    Partial Public Class ListViewItemComparer
        Implements System.Collections.IComparer

        ''' <summary>
        ''' Zero-based index of the sub-item whose text is compared, where 0 is the item's own text.
        ''' </summary>
        Private col As Integer
        ''' <summary>
        ''' Only Descending changes the result; any other value keeps ascending order.
        ''' </summary>
        Private order As System.Windows.Forms.SortOrder
        ''' <summary>
        ''' Compare reads the sort-checked menu from this form on every call, so this field must
        ''' reference the form before sorting begins.
        ''' </summary>
        Private myFrmCollection As frmCollection '18/10/2018

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            'levamos el orden por izuqierda derecha
            Dim returnVal As Integer = -1
            Dim str1 As String = CType(x, System.Windows.Forms.ListViewItem).SubItems(col).Text
            Dim str2 As String = CType(y, System.Windows.Forms.ListViewItem).SubItems(col).Text

            'introducimos el ordenar por checked 16/11/2020

            Dim chkOrdena As Boolean
            chkOrdena = myFrmCollection.tsMenuSortOnlyCheckedMembers.Checked 'lo leemos del menu
            If chkOrdena = True Then
                Dim x2 As Boolean = CType(x, System.Windows.Forms.ListViewItem).Checked
                Dim y2 As Boolean = CType(y, System.Windows.Forms.ListViewItem).Checked
                ' When the two check states differ, the checked row comes first. These early
                ' returns skip the descending inversion below, so checked rows stay on top in
                ' either direction.
                If x2 <> y2 Then
                    If x2 = True Then
                        Return -1
                    Else
                        Return 1
                    End If
                End If
            End If

            'EL ORDEN SERA ASI: 1)lista 1), 2) 1.1) 1.2), 1.10) lista 2) ...
            'COMO EN 16/10/2018
            Dim i As Integer

            Dim pielistX As String
            Dim intX As Integer
            Dim intY As Integer

            i = 1
            ' Only the first word, taken by getword with index 1, is tested as a number, while the
            ' text fallbacks compare the full strings.
            pielistX = getword(str1, i)
            intX = 0
            intY = 0

            Dim pielistY As String

            i = 1
            pielistY = getword(str2, i)

            ' Zero-based columns 8 and 9 compare as Double when both first words pass aNumber. If
            ' either fails, the whole texts are compared as text.
            If col + 1 = 9 Or col + 1 = 10 Then 'c9=mean; c10=SD
                If aNumber(pielistX) = True And aNumber(pielistY) = True Then
                    Dim x1, y1 As Double
                    x1 = pielistX
                    y1 = pielistY
                    If x1 < y1 Then
                        returnVal = -1
                    ElseIf x1 > y1 Then
                        returnVal = 1
                    Else
                        returnVal = 0
                    End If
                Else
                    returnVal = System.String.Compare(
                        str1,
                        str2, True, System.Globalization.CultureInfo.InvariantCulture)
                End If
            ElseIf col > 0 And isInteger(pielistX, intX) And isInteger(pielistY, intY) Then
                Dim x1, y1 As Integer
                x1 = pielistX
                y1 = pielistY
                If x1 < y1 Then
                    returnVal = -1
                ElseIf x1 = y1 Then
                    returnVal = 0
                Else
                    returnVal = 1
                End If

            Else
                ' Case insensitive compare.
                returnVal = System.String.Compare(
                    str1,
                    str2, True, System.Globalization.CultureInfo.InvariantCulture)
            End If

            ' Determine whether the sort order is descending.
            If Me.order = SortOrder.Descending Then
                ' Invert the value returned by String.Compare.
                returnVal *= -1
            End If
            ' Equal items give 0, which stays 0 after the descending inversion.
            Return returnVal
        End Function
    End Class

End Class
