''' <summary>
''' Base of the program's forms. The designers set no Font, so every form gets the message-box
''' font here at 9 points, the one their AutoScaleDimensions (7 x 15) were laid out with.
''' </summary>
Public Class BaseForm
	Inherits Form

	Public Sub New()
		MyBase.New()
		Me.Font = New Font(SystemFonts.MessageBoxFont.FontFamily, 9)
	End Sub

End Class
