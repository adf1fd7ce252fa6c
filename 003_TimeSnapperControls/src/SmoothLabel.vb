''' <summary>
''' Label that draws its text anti-aliased, for large captions.
''' </summary>
Public Class SmoothLabel
	Inherits Label

	''' <summary>
	''' The text is drawn whole even where the font is taller than the label, as a large caption is.
	''' ContentAlignment values are powers of two: three per row, rows Top, Middle, Bottom.
	''' </summary>
	Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
		e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
		Dim alignment As Integer = CInt(Math.Log(TextAlign, 2))
		Using brush As New SolidBrush(ForeColor), format As New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
			format.Alignment = CType(alignment Mod 4, StringAlignment)
			format.LineAlignment = CType(alignment \ 4, StringAlignment)
			e.Graphics.DrawString(Text, Font, brush, ClientRectangle, format)
		End Using
	End Sub

End Class
