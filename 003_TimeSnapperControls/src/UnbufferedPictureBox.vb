''' <summary>
''' PictureBox that draws straight to its window. Mono's double buffer draws a 24bpp image, as
''' captured shots load, as nothing, so boxes that show shots turn it off.
''' </summary>
Public Class UnbufferedPictureBox
	Inherits PictureBox

	Public Sub New()
		MyBase.New()
		Me.DoubleBuffered = False
	End Sub

End Class
