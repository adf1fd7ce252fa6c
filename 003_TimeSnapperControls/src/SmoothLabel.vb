''' <summary>
''' Label that draws its text anti-aliased, for large captions.
''' </summary>
Public Class SmoothLabel
	Inherits Label

	Public Sub New()
		MyBase.New()
		' GDI+ text drawing honours the rendering hint set in OnPaint, GDI text does not.
		Me.UseCompatibleTextRendering = True
	End Sub

	Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
		e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
		MyBase.OnPaint(e)
	End Sub

End Class
