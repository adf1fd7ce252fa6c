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

	''' <summary>
	''' Mono scales a form laid out with the older AutoScaleBaseSize by this font's size as it is
	''' first shown. Its TabControls size their pages before the pages' controls are scaled, and
	''' anchored controls would follow the wider page first and then be scaled again; the pages
	''' hold their layout until the scaling is done.
	''' </summary>
	Protected Overrides Sub OnCreateControl()
		Dim pages As TabPage() = TabPagesIn(Me).ToArray
		For Each page As TabPage In pages
			page.SuspendLayout()
		Next
		MyBase.OnCreateControl()
		For Each page As TabPage In pages
			page.ResumeLayout()
		Next
	End Sub

	Private Shared Function TabPagesIn(ByVal parent As Control) As IEnumerable(Of TabPage)
		Return parent.Controls.OfType(Of TabPage).Concat(parent.Controls.Cast(Of Control).SelectMany(Function(c) TabPagesIn(c)))
	End Function

End Class
