Imports System.Drawing.Drawing2D

''' <summary>
''' Panel whose background blends from BackColor at the top to SecondColor at the bottom.
''' </summary>
Public Class BlendPanel
	Inherits Panel

	Private m_secondColor As Color

	Public Sub New()
		MyBase.New()
		Me.ResizeRedraw = True
	End Sub

	Public Property SecondColor() As Color
		Get
			Return m_secondColor
		End Get
		Set(ByVal value As Color)
			m_secondColor = value
			Invalidate()
		End Set
	End Property

	Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
		' A gradient brush cannot be made for an empty rectangle.
		If ClientRectangle.Width = 0 OrElse ClientRectangle.Height = 0 Then Return
		Using brush As New LinearGradientBrush(ClientRectangle, BackColor, m_secondColor, LinearGradientMode.Vertical)
			e.Graphics.FillRectangle(brush, ClientRectangle)
		End Using
	End Sub

End Class
