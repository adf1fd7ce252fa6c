''' <summary>
''' Numbers command kinds from 1 upward, Filespec 1 through ExistingFile 7, and defines a public
''' ordered string list whose indexer casts stored items back to String.
''' </summary>
Public Enum CommandTypeEnum
	Filespec = 1
	ShortDateString
	LongDateString
	Value
	RegExpression
	Flag
	ExistingFile
End Enum
Public Class UnmatchedTokens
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
