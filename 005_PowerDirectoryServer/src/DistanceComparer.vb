''' <summary>
''' Sorts phonebook entries (AllPhoneBooks.strucPhonebookData) by Coordinates.DistanceValue, shortest first.
''' </summary>
Public Class DistanceComparer
	Implements IComparer

	Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
		Return CType(x, AllPhoneBooks.strucPhonebookData).Coordinates.DistanceValue.CompareTo(CType(y, AllPhoneBooks.strucPhonebookData).Coordinates.DistanceValue)
	End Function
End Class
