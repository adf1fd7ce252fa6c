''' <summary>
''' Base of the program's forms. The designers set no Font, so every form gets the message-box
''' font here at 9 points, the one their AutoScaleDimensions (7 x 15) were laid out with. All forms
''' share one Font that lives for the whole run: Mono's finalizer disposes a form nobody disposed
''' and lays out its owner again, which must not find a Font that the GC already finalized.
''' </summary>
Public Class BaseForm
	Inherits Form

	Private Shared ReadOnly s_font As New Font(SystemFonts.MessageBoxFont.FontFamily, 9)

	Public Sub New()
		MyBase.New()
		Me.Font = s_font
	End Sub

End Class
