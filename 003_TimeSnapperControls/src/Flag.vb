Public Class Flag

	''' <summary>
	''' X location of middle of flag
	''' </summary>
	Public X As Integer

	''' <summary>
	''' Y location of middle of flag
	''' </summary>
	Public Y As Integer

	''' <summary>
	''' Date this flag represents
	''' </summary>
	Public FlagDate As Date

	''' <summary>
	''' ID of represented data
	''' </summary>
	Public FlagId As Integer

	Public Color As Color

	''' <summary>
	''' Width of the flag in pixels
	''' </summary>
	Const Width As Integer = 8

	Public Hovered As Boolean = False

	''' <summary>
	''' Draws flags at specified x and y center locations
	''' </summary>
	Public Sub DrawFlag(ByVal g As Graphics, ByVal hovered As Boolean)
		Dim b As New SolidBrush(Color)

		Dim p As Pen

		If hovered Then
			p = SystemPens.ControlLight
		Else
			p = SystemPens.ControlDarkDark
		End If

		' Width / 2 is floating division, 4.0 for Width 8, so the circle spans X-4 to X+4; the
		' outline is drawn over the fill.
		g.FillEllipse(b, _
					  New Rectangle(X - (Width / 2), Y - (Width / 2), Width, Width))
		b.Dispose()
		g.DrawEllipse(p, _
		  New Rectangle(X - (Width / 2), Y - (Width / 2), Width - 1, Width - 1))

		' Records the state last drawn; HitTest does not read it.
		Me.Hovered = hovered
	End Sub

	''' <summary>
	''' Returns true if the supplied point exactly over the flag tip
	''' </summary>
	''' <param name="x">The x co-ordinate of the point to be checked</param>
	''' <param name="y">The y co-ordinate of the point to be checked</param>
	Public Function HitTest(ByVal x As Integer, ByVal y As Integer) As Boolean
		' This is a square test, not a circle: with Width 8, any point within 4 pixels on both
		' axes counts, edges included.
		If Math.Abs(x - Me.X) <= Width / 2 AndAlso Math.Abs(y - Me.Y) <= Width / 2 Then
			Return True
		Else
			Return False
		End If
	End Function

End Class
