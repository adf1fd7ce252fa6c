''' <summary>
''' Picture that shows OnImage while the mouse is over it and OffImage otherwise.
''' </summary>
Public Class HoverButton
	Inherits PictureBox

	Public Property OnImage As Image
	Public Property OffImage As Image

	Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
		Image = OnImage
		MyBase.OnMouseEnter(e)
	End Sub

	Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
		Image = OffImage
		MyBase.OnMouseLeave(e)
	End Sub

End Class
