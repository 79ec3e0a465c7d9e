''' <summary>
''' Sorts phonebook entries (AllPhoneBooks.strucPhonebookData) by Coordinates.DurationValue, shortest first.
''' </summary>
Public Class DurationComparer
	Implements IComparer

	Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
		Return CType(x, AllPhoneBooks.strucPhonebookData).Coordinates.DurationValue.CompareTo(CType(y, AllPhoneBooks.strucPhonebookData).Coordinates.DurationValue)
	End Function
End Class
