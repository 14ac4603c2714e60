' Helpers for filling ListView rows and sizing their columns. Rows are added with one text per
' column and a single OLE color applied to every cell. scaleListView measures text by putting it
' into a caller-supplied Label and reading the label's Width. It then widens the last column to
' fill any width the earlier columns leave unused.
Imports System.Drawing
Imports System.Windows.Forms
Module listViewLib
    Public Function addListItem(ByRef listV As ListView, ByRef itm As ListViewItem, ByRef tag As Object, ByVal color As Integer, _
            ByVal w1 As String, ByVal w2 As String, Optional ByVal w3 As String = "", Optional ByVal w4 As String = "", _
            Optional ByVal w5 As String = "", Optional ByVal w6 As String = "", Optional ByVal w7 As String = "", _
            Optional ByVal w8 As String = "", Optional ByVal w9 As String = "", Optional ByVal w10 As String = "", _
            Optional ByVal w11 As String = "", Optional ByVal w12 As String = "", Optional ByVal w13 As String = "", _
           Optional ByVal w14 As String = "", Optional ByVal w15 As String = "") As Boolean
        On Error GoTo errH
        Dim cols, newItmIdx As Integer
        Dim c As Color
        ' The words array is used from index 1, so word i belongs to column i.
        Dim words(15) As String
        cols = listV.Columns.Count
        words(1) = RTrim(w1)
        words(2) = RTrim(w2)
        words(3) = RTrim(w3)
        words(4) = RTrim(w4)
        words(5) = RTrim(w5)
        words(6) = RTrim(w6)
        words(7) = RTrim(w7)
        words(8) = RTrim(w8)
        words(9) = RTrim(w9)
        words(10) = RTrim(w10)
        words(11) = RTrim(w11)
        words(12) = RTrim(w12)
        words(13) = RTrim(w13)
        words(14) = RTrim(w14)
        words(15) = RTrim(w15)
        itm = listV.Items.Add(words(1))
        itm.Tag = tag
        c = ColorTranslator.FromOle(color)
        ' SubItems(0) is the item's own text, so column i maps to SubItems(i - 1). Existing
        ' subitems are overwritten and missing ones are inserted.
        For i As Integer = 2 To cols
            If itm.SubItems.Count > (i - 1) Then
                itm.SubItems(i - 1).Text = words(i)
            Else
                itm.SubItems.Insert(i - 1, New ListViewItem.ListViewSubItem(Nothing, words(i)))
            End If
        Next i
        ' The new item is addressed as the last entry of Items, so it receives the foreground
        ' color on its text and on every subitem.
        newItmIdx = listV.Items.Count
        listV.Items(newItmIdx - 1).ForeColor = ColorTranslator.FromOle(color)
        For i As Integer = 2 To cols
            listV.Items(newItmIdx - 1).SubItems(i - 1).ForeColor = c
        Next i

        Return True
' Any failure shows the error number and description, and the function returns False.
errH:
        addListItem = False
        MsgBox("addListItem:" & vbCrLf & Err.Number & "#" & Err.Description, MsgBoxStyle.Critical, "ERROR")
    End Function

    Public Function updateListItemColumn(ByVal listVItem As ListViewItem, ByVal colNumber As treelib.collectionColumn, ByVal columnText As String) As Boolean
        ' Only columns after colText are updated, and only when that subitem already exists.
        ' Because Return Nothing converts to False for a Boolean, the result is always False.
        If colNumber > treelib.collectionColumn.colText And listVItem.SubItems.Count > (colNumber - 1) Then
            listVItem.SubItems(colNumber - 1).Text = columnText
        End If
        Return Nothing
    End Function

    Public Sub setColWidth(ByRef listV As ListView, ByRef col As Integer, ByRef width As Integer)
        ' The width is assigned only when it differs, which avoids needless column resizing.
        If listV.Columns(col).Width <> width Then listV.Columns(col).Width = width
    End Sub

    ''' <summary>
    ''' A Nothing columnsToScale scales every column. Otherwise only columns whose flag is True are
    ''' measured and resized.
    ''' </summary>
    Public Sub scaleListView(ByRef listV As ListView, ByRef autosizeLbl As Label, ByVal columnsToScale() As Boolean)

        Dim columnsCount As Integer = listV.Columns.Count
        Dim w, itmWidth, minWidth As Integer
        Dim totalWidth As Integer = 0
        Dim col As Integer
        Dim itm As ListViewItem = Nothing
        Dim indx, itmCount As Integer
        Dim lastColResidualWidth As Integer
        itmCount = listV.Items.Count
        ' Fixed padding in pixels added to each measured width.
        indx = 10
        autosizeLbl.Font = listV.Font
        For col = 0 To columnsCount - 1
            If columnsToScale Is Nothing OrElse columnsToScale(col) Then
                ' first look for the width of the longest item in this column:
                itmWidth = 0
                For i As Integer = 0 To itmCount - 1
                    itm = listV.Items(i)
                    If col = 0 Then
                        autosizeLbl.Text = itm.Text
                    Else
                        autosizeLbl.Text = itm.SubItems(col).Text
                    End If
                    itmWidth = Math.Max(itmWidth, autosizeLbl.Width)
                Next i
                ' if this not zero, check the width of the column header
                If itmWidth > 0 Or listV.Columns(col).Width > 0 Then
                    ' The header text sets the minimum width. Example: the widest cell measures 80
                    ' and the header 50, so the width becomes 80 + 10 = 90.
                    autosizeLbl.Text = listV.Columns(col).Text
                    minWidth = autosizeLbl.Width
                    ' The first column gets 22 extra pixels when the list shows checkboxes.
                    If col = 0 And listV.CheckBoxes Then minWidth += 22
                    w = Math.Max(itmWidth, minWidth) + indx
                Else
                    ' A column whose cells measure zero and which is already zero wide stays at
                    ' zero, so hidden columns remain hidden.
                    w = 0 ' both items and column
                End If
                setColWidth(listV, col, w)
            End If
        Next col
        ' The widths of all columns except the last are summed to find the space left for the last
        ' column.
        For col = 0 To columnsCount - 2
            totalWidth += listV.Columns(col).Width
        Next col
        ' Example: listV is 400 wide and the columns before the last total 300, so the residual is 100. A last
        ' column narrower than 100 is set to 100.
        lastColResidualWidth = listV.Width - totalWidth
        ' on expand que la dernière colonne ...
        If columnsCount > 0 AndAlso listV.Columns(columnsCount - 1).Width < lastColResidualWidth Then
            setColWidth(listV, columnsCount - 1, lastColResidualWidth)
        End If
    End Sub
End Module
