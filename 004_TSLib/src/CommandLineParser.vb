''' <summary>
''' Reads switches from a command line. A switch starts with / or - and is followed by its name;
''' one of kind Flag stands alone (/name), any other kind carries a value after : or =
''' (/name:value, quoted if it holds spaces). Names ignore case. Words that match no added
''' switch are kept in Unmatched.
''' </summary>
Public Class CommandLineParser
	Private m_commands As New Dictionary(Of String, CommandTypeEnum)(StringComparer.OrdinalIgnoreCase)
	Private m_values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
	Private m_unmatched As New UnmatchedTokens

	Public Sub AddCommand(ByVal name As String, ByVal commandType As CommandTypeEnum)
		m_commands(name) = commandType
	End Sub

	Public Sub Parse(ByVal commandLine As String)
		For Each token As String In New Tokenizer().Tokenize(commandLine)
			Dim name As String = token
			Dim value As String = ""
			Dim separator As Integer = token.IndexOfAny(New Char() {":"c, "="c})
			If separator > 0 Then
				name = token.Substring(0, separator)
				value = token.Substring(separator + 1)
			End If
			name = If(name.StartsWith("/") OrElse name.StartsWith("-"), name.Substring(1), "")

			If m_commands.ContainsKey(name) AndAlso (m_commands(name) = CommandTypeEnum.Flag) = (separator <= 0) Then
				m_values(name) = value
			Else
				m_unmatched.Add(token)
			End If
		Next
	End Sub

	Public Function Contains(ByVal name As String) As Boolean
		Return m_values.ContainsKey(name)
	End Function

	''' <summary>
	''' The switch's value, "" if it was not given.
	''' </summary>
	Public Function GetValue(ByVal name As String) As String
		If Not m_values.ContainsKey(name) Then Return ""
		Return m_values(name)
	End Function

	Public ReadOnly Property Unmatched() As UnmatchedTokens
		Get
			Return m_unmatched
		End Get
	End Property

End Class
