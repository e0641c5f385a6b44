''' <summary>
''' Sorts ListView items by one column. The caller sets currentCol, isInt and sort, then Compare
''' reads column 0 from the item's Text and any other column from SubItems, comparing the values as
''' integers or as strings.
''' </summary>
Public Class ColumnSorter
	Implements IComparer

	''' <summary>
	''' -1 means no column is chosen, so Compare returns 0 and every pair counts as equal.
	''' </summary>
	Public currentCol As Integer = -1
	Public isInt As Boolean = False
	''' <summary>
	''' Left unset this is SortOrder.None, which Compare handles like any sort other than Ascending,
	''' by negating.
	''' </summary>
	Public sort As SortOrder

	Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
		' return an integer representing the comparison between the 2 list view items

		Dim lvi1 As ListViewItem = CType(a, ListViewItem)
		Dim lvi2 As ListViewItem = CType(b, ListViewItem)

		If currentCol = -1 Then
			Compare = 0

		ElseIf isInt Then
			' cast to integer
			If currentCol = 0 Then
				If sort = SortOrder.Ascending Then
					' CInt throws on text that isn't a number; "12" against "3" gives 9, putting
					' 12 after 3.
					Compare = CInt(lvi1.Text) - CInt(lvi2.Text)
				Else
					Compare = -(CInt(lvi1.Text) - CInt(lvi2.Text))
				End If
			Else
				If sort = SortOrder.Ascending Then
					Compare = CInt(lvi1.SubItems(currentCol).Text) - CInt(lvi2.SubItems(currentCol).Text)
				Else
					Compare = -(CInt(lvi1.SubItems(currentCol).Text) - CInt(lvi2.SubItems(currentCol).Text))
				End If
			End If
		Else
			' case of string
			If currentCol = 0 Then
				If sort = SortOrder.Ascending Then
					Compare = String.Compare(lvi1.Text, lvi2.Text)
				Else
					Compare = -1 * String.Compare(lvi1.Text, lvi2.Text)
				End If
			Else
				If sort = SortOrder.Ascending Then
					Compare = String.Compare(lvi1.SubItems(currentCol).Text, lvi2.SubItems(currentCol).Text)
				Else
					Compare = -1 * String.Compare(lvi1.SubItems(currentCol).Text, lvi2.SubItems(currentCol).Text)
				End If
			End If
		End If
	End Function

	Public Sub New()
		currentCol = -1
		isInt = False
	End Sub
End Class
