Option Explicit On

Imports System.Windows.Forms

Module listViewLib

    ' Add data rows into the ListView list
    ' RETURNS:
    '   True in case of success, False otherwise
    '
    Public Function addListItem(ByRef listV As ListView, ByRef itm As ListViewItem, ByRef tag As Object, ByVal color As Integer, _
                                ByVal w1 As String, ByVal w2 As String, Optional ByVal w3 As String = "", _
                                Optional ByVal w4 As String = "", Optional ByVal w5 As String = "", Optional ByVal w6 As String = "", _
                                Optional ByVal w7 As String = "", Optional ByVal w8 As String = "", Optional ByVal w9 As String = "", _
                                Optional ByVal w10 As String = "", Optional ByVal w11 As String = "", Optional ByVal w12 As String = "", _
                                Optional ByVal w13 As String = "", Optional ByVal w14 As String = "", Optional ByVal w15 As String = "") As Boolean

        On Error GoTo ERR_ROUTINE

        Dim l As Integer
        Dim i As Integer
        Dim f As Integer
        Dim clr As System.Drawing.Color
        Dim msg As String

        ' Index 0 is left unused so w(i) holds the text of column i; only 15 column values exist.
        Dim w(15) As String

        ' Get the number of columns of the ListView
        l = listV.Columns.Count
        w(1) = RTrim(w1)
        w(2) = RTrim(w2)
        w(3) = RTrim(w3)
        w(4) = RTrim(w4)
        w(5) = RTrim(w5)
        w(6) = RTrim(w6)
        w(7) = RTrim(w7)
        w(8) = RTrim(w8)
        w(9) = RTrim(w9)
        w(10) = RTrim(w10)
        w(11) = RTrim(w11)
        w(12) = RTrim(w12)
        w(13) = RTrim(w13)
        w(14) = RTrim(w14)
        w(15) = RTrim(w15)

        itm = listV.Items.Add(w(1))
        itm.Tag = tag
        ' FromOle reads an OLE colour value, so 255 gives red.
        clr = System.Drawing.ColorTranslator.FromOle(color)

        For i = 2 To l
            ' SubItems(0) is the item's own text, so column i lives at SubItems(i - 1); a new item
            ' starts with only that one, so the Else branch inserts each further column.
            If itm.SubItems.Count > i - 1 Then
                itm.SubItems(i - 1).Text = w(i)
            Else
                itm.SubItems.Insert(i - 1, New ListViewItem.ListViewSubItem(Nothing, w(i)))
            End If
        Next


        ' Change the color of each line
        f = listV.Items.Count
        listV.Items(f - 1).ForeColor = System.Drawing.ColorTranslator.FromOle(color)

        For i = 2 To l
            listV.Items(f - 1).SubItems(i - 1).ForeColor = clr
        Next i

        Return True
ERR_ROUTINE:

        ' Any error shows its number and description in a message box and returns False.
        addListItem = False

        msg = "addListItem:" & vbCrLf
        msg = msg & Err.Number & "#" & Err.Description

        MsgBox(msg, MsgBoxStyle.Critical, "ERROR")
    End Function

    'Set the size of a listview column
    Public Sub setColWidth(ByRef listV As ListView, ByRef col As Integer, ByRef width As Integer)
        If listV.Columns(col).Width <> width Then
            listV.Columns(col).Width = width
        End If
    End Sub

    ' Resizes each column of a given ListView control to fit its content
    Public Sub scaleListView(ByRef listV As ListView, ByRef autosizeLbl As Label, ByVal columnsToScale() As Boolean)
        Dim totColWidth As Integer
        Dim remain As Integer

        Dim i As Integer
        Dim nCol As Integer
        Dim curColWidth As Integer
        Dim itmWidth As Integer
        Dim cHdrWidth As Integer
        Dim row As Integer

        Dim listVitm As ListViewItem
        Dim nItm As Integer
        Dim col_space As Integer

        nCol = listV.Columns.Count
        nItm = listV.Items.Count
        col_space = 10
        ' The label measures text: after setting Text, its Width is read as that text's width in
        ' the list font.
        autosizeLbl.Font = listV.Font

        For i = 0 To (nCol - 1)
            ' If there is not a specification about the columnsToScale array value
            ' or columnsToScale(i) is True, resize column
            If columnsToScale Is Nothing OrElse columnsToScale(i) Then
                ' get the maximum width of the column
                itmWidth = 0
                For row = 0 To nItm - 1
                    listVitm = listV.Items(row)
                    If i = 0 Then
                        autosizeLbl.Text = listVitm.Text
                    Else
                        autosizeLbl.Text = listVitm.SubItems(i).Text
                    End If
                    itmWidth = Math.Max(itmWidth, autosizeLbl.Width)
                Next

                ' The new width has to be compared to the current column header width
                If itmWidth > 0 Or listV.Columns(i).Width > 0 Then
                    autosizeLbl.Text = listV.Columns(i).Text
                    cHdrWidth = autosizeLbl.Width

                    ' Manage the checkbox width
                    If i = 0 And listV.CheckBoxes = True Then
                        ' Adds room for the checkbox drawn in the first column.
                        cHdrWidth = cHdrWidth + 22
                    End If

                    ' For example, items 80 and header 60 give 80 + 10 = 90.
                    curColWidth = Math.Max(itmWidth, cHdrWidth) + col_space
                Else
                    curColWidth = 0
                End If
                setColWidth(listV, i, curColWidth)
            End If
        Next i

        ' Widen the last column if there is free space remaining
        totColWidth = 0

        For i = 0 To nCol - 1
            ' Sums of columns width
            totColWidth = totColWidth + listV.Columns(i).Width
        Next i

        remain = listV.Width - totColWidth
        ' AndAlso prevents the Columns(-1) lookup when there are no columns; a negative remain,
        ' from columns wider than the list, leaves the last column as it is.
        If nCol > 0 AndAlso remain > 0 Then
            setColWidth(listV, nCol - 1, listV.Columns(nCol - 1).Width + remain)
        End If
    End Sub

End Module
