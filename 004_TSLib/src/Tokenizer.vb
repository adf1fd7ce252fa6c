''' <summary>
''' Splits a trimmed string into tokens at spaces and tabs outside quotes and returns them in order.
''' A double or single quote opens a quoted run that only the same character closes, so the other
''' kind stays as text, while the delimiting quotes are dropped. Text before an opening quote joins
''' the quoted token, and a closing quote ends the token at once, so ab"c d"e gives "abc d" and "e".
''' Empty quotes add no token, and an unclosed quote runs to the end.
''' </summary>
Friend Class Tokenizer

	Private Const dash As Char = "-"c
	Private Const slash As Char = "/"c
	Private Const backslash As Char = "\"c

	Public Sub New()
		MyBase.New()
	End Sub

	Public Function Tokenize(ByVal s As String) As TokenCollection
		Dim tokens As New TokenCollection
		Dim i As Integer
		Dim bInsideQuotedString As Boolean = False
		Dim sb As New System.Text.StringBuilder()
		Dim current As String
		Dim chars() As Char
		Dim quoteType As String = String.Empty

		s = s.Trim
		If s = String.Empty Then Return tokens
		chars = s.ToCharArray

		For i = 0 To chars.Length - 1
			current = chars(i)

			Select Case current
				Case """", "'"
					If quoteType = String.Empty Then
						quoteType = current
						bInsideQuotedString = Not bInsideQuotedString

					ElseIf quoteType = current Then
						bInsideQuotedString = Not bInsideQuotedString
						quoteType = String.Empty
						If sb.Length > 0 Then
							tokens.Add(sb.ToString)
							sb = New System.Text.StringBuilder()
						End If

					Else
						sb.Append(current)
					End If

				Case " ", vbTab
					If Not bInsideQuotedString Then
						If sb.Length > 0 Then
							tokens.Add(sb.ToString)
							sb = New System.Text.StringBuilder()
						End If
					Else
						sb.Append(current)
					End If

				Case Else
					sb.Append(current)

			End Select
		Next

		If sb.Length > 0 Then
			tokens.Add(sb.ToString)
		End If

		Return tokens
	End Function

End Class
