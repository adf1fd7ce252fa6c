''' <summary>
''' Text box for a whole number: Text always reads as one. Blank or non-numeric text reads as
''' DefaultValueWhenBlank, a number below MinValue as MinValue. Leaving the box shows that value.
''' </summary>
Public Class TextBoxEx
	Inherits TextBox

	Public Property DefaultValueWhenBlank As Integer
	Public Property MinValue As Integer

	Public Overrides Property Text() As String
		Get
			Dim value As Integer
			If Not Integer.TryParse(MyBase.Text, value) Then Return CStr(DefaultValueWhenBlank)
			Return CStr(Math.Max(value, MinValue))
		End Get
		Set(ByVal value As String)
			MyBase.Text = value
		End Set
	End Property

	Protected Overrides Sub OnLeave(ByVal e As EventArgs)
		MyBase.Text = Me.Text
		MyBase.OnLeave(e)
	End Sub

End Class
