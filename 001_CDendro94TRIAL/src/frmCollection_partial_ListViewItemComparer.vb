' Holds the sort column, sort order and owning form for the sample-list comparer; the
' parameterless constructor defaults to column 0, ascending.
Partial Friend Class frmCollection

	Partial Public Class ListViewItemComparer
		Implements System.Collections.IComparer
		Public Sub New()
			col = 0
			order = System.Windows.Forms.SortOrder.Ascending
		End Sub

		Public Sub New(ByVal column As Integer, ByVal order As System.Windows.Forms.SortOrder, ByVal frmC As frmCollection)
			col = column
			Me.order = order
			myFrmCollection = frmC
		End Sub

	End Class

End Class
