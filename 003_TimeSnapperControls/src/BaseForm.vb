''' <summary>
''' Base of the program's forms. The designers set no Font, so every form gets the message-box
''' font here, the one their AutoScaleDimensions (7 x 15) were laid out with.
''' </summary>
Public Class BaseForm
	Inherits Form

	Public Sub New()
		MyBase.New()
		Me.Font = SystemFonts.MessageBoxFont
	End Sub

End Class
