Namespace Global.ElraVan.Common
	''' <summary>
	''' Compares two ListView rows by the text of one column. Blank cells count as 0 in numeric
	''' columns.
	''' </summary>
	Public Class ListViewSorter
		Implements IComparer

		''' <summary>
		''' Chooses whether Compare returns the ascending result or its negation.
		''' </summary>
		Public Enum SortOrder
			SoAscending
			SoDescending
		End Enum

		Public Enum SortType
			StString
			StLong
			StInteger
		End Enum

		Private ReadOnly mColumn As Integer
		Private ReadOnly mSortOrder As SortOrder
		Private ReadOnly mSortType As SortType

		Public Sub New(ByVal pColumn As Integer, ByVal pSortOrder As SortOrder, ByVal pSortType As SortType)
			mColumn = pColumn
			mSortOrder = pSortOrder
			mSortType = pSortType
		End Sub

		Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
			' Both arguments must be ListViewItem rows that have a subitem at mColumn, and only
			' that cell's text is compared.
			Dim lTextX As String = CType(x, ListViewItem).SubItems(mColumn).Text
			Dim lTextY As String = CType(y, ListViewItem).SubItems(mColumn).Text
			Dim lResult As Integer
			Select Case mSortType
				Case SortType.StLong, SortType.StInteger
					' StLong and StInteger are both compared as Long, so "9" sorts before "12",
					' where the text comparison would put "12" first.
					lResult = ToLong(lTextX).CompareTo(ToLong(lTextY))
				Case Else
					lResult = String.Compare(lTextX, lTextY, StringComparison.CurrentCultureIgnoreCase)
			End Select
			If mSortOrder = SortOrder.SoDescending Then
				Return -lResult
			End If
			Return lResult
		End Function

		Private Shared Function ToLong(ByVal pText As String) As Long
			Dim lValue As Long
			' The TryParse result is ignored: a failed parse leaves 0, so blank text, letters or a
			' thousands separator such as "1,024" all compare as 0.
			Long.TryParse(pText, lValue)
			Return lValue
		End Function
	End Class
End Namespace
