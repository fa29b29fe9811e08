''' <summary>
''' This class is an implementation of the 'IComparer' interface.
''' </summary>
Public Class ListViewItemComparer
	Implements IComparer
	''' <summary>
	''' Specifies the column to be sorted
	''' </summary>
	Friend ReadOnly Column As Integer
	Friend ReadOnly SortOrder As SortOrder

	''' <summary>
	''' Class constructor.  Initializes various elements
	''' </summary>
	''' <param name="sortColumnIndex">The column to be sorted</param>
	Public Sub New(ByVal sortColumnIndex As Integer, ByVal order As SortOrder)
		' Initialize the column to be sorted
		Column = sortColumnIndex
		' Any order other than Ascending sorts descending, SortOrder.None included.
		Me.SortOrder = order
	End Sub

	''' <summary>
	''' This method is inherited from the IComparer interface.  It compares the two objects passed.
	''' </summary>
	''' <param name="x">First object to be compared</param>
	''' <param name="y">Second object to be compared</param>
	''' <returns>The result of the comparison. "0" if equal, negative if 'x' is less than 'y' and positive if 'x' is greater than 'y'</returns>
	Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
		Dim ret As Integer
		Dim sub1 = DirectCast(x, ListViewItem).SubItems(Column)
		' Date tags sort chronologically, whatever the displayed text. When x's tag is a Date, y's
		' tag in the same column is expected to be one too.
		If sub1.Tag IsNot Nothing AndAlso TypeOf sub1.Tag Is Date Then
			ret = Date.Compare(DirectCast(sub1.Tag, Date), DirectCast(DirectCast(y, ListViewItem).SubItems(Column).Tag, Date)) * If(SortOrder = SortOrder.Ascending, 1, -1)
		Else
			' This is a culture-sensitive, case-sensitive text comparison, so "10" sorts before
			' "9".
			ret = String.Compare(DirectCast(x, ListViewItem).SubItems(Column).Text, DirectCast(y, ListViewItem).SubItems(Column).Text) * If(SortOrder = SortOrder.Ascending, 1, -1)
		End If
		Return ret
	End Function


End Class
