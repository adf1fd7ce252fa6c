''' <summary>
''' Keeps tokens as an ordered list of strings on top of CollectionBase; the indexer casts each
''' stored item back to String, and Remove deletes the first equal entry.
''' </summary>
Friend Class TokenCollection
	Inherits System.Collections.CollectionBase

	Default Public ReadOnly Property Item(ByVal index As Integer) As String
		Get
			Return CType(List.Item(index), String)
		End Get
	End Property

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub Add(ByVal aToken As String)
		List.Add(aToken)
	End Sub

	Public Sub Remove(ByVal aToken As String)
		List.Remove(aToken)
	End Sub

End Class
