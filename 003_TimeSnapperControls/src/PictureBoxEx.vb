''' <summary>
''' Zoomable image viewer, meant to fill a scrollable parent. At a ZoomFactor (1 = 100%) the image
''' is drawn at that scale and the parent's AutoScrollMinSize is set to the scaled size, so the
''' parent scrolls. ZoomToFit draws it to fit the visible area instead.
''' </summary>
Public Class PictureBoxEx
	Inherits UnbufferedPictureBox

	Private m_zoomFactor As Double = 1
	Private m_zoomToFit As Boolean = False

	Public Property MaintainAspectRatio As Boolean
	Public Property CenterImage As Boolean

	''' <summary>
	''' Raised when ZoomFactor is set, with the factor now in use.
	''' </summary>
	Public Event ZoomChanged(ByVal sender As Object, ByVal newZoomFactor As Double)

	Public Sub New()
		MyBase.New()
		Me.ResizeRedraw = True
	End Sub

	''' <summary>
	''' The smallest factor. Lower values set to ZoomFactor become this one.
	''' </summary>
	Public ReadOnly Property ZeroValue() As Double
		Get
			Return 0
		End Get
	End Property

	''' <summary>
	''' Setting a factor leaves ZoomToFit.
	''' </summary>
	Public Property ZoomFactor() As Double
		Get
			Return m_zoomFactor
		End Get
		Set(ByVal value As Double)
			m_zoomFactor = Math.Max(value, ZeroValue)
			m_zoomToFit = False
			UpdateScrollSize()
			RaiseEvent ZoomChanged(Me, m_zoomFactor)
		End Set
	End Property

	Public Property ZoomToFit() As Boolean
		Get
			Return m_zoomToFit
		End Get
		Set(ByVal value As Boolean)
			m_zoomToFit = value
			UpdateScrollSize()
		End Set
	End Property

	Public Shadows Property Image() As Image
		Get
			Return MyBase.Image
		End Get
		Set(ByVal value As Image)
			MyBase.Image = value
			UpdateScrollSize()
		End Set
	End Property

	Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
		MyBase.OnParentChanged(e)
		UpdateScrollSize()
	End Sub

	Private Sub UpdateScrollSize()
		Dim scroller As ScrollableControl = TryCast(Parent, ScrollableControl)
		If scroller IsNot Nothing Then
			If m_zoomToFit OrElse Image Is Nothing Then
				scroller.AutoScrollMinSize = Size.Empty
			Else
				scroller.AutoScrollMinSize = New Size(CInt(Image.Width * m_zoomFactor), CInt(Image.Height * m_zoomFactor))
			End If
		End If
		Invalidate()
	End Sub

	Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
		If Image Is Nothing Then
			MyBase.OnPaint(pe)
			Return
		End If

		Dim area As Size = ClientSize
		Dim width As Double = Image.Width * m_zoomFactor
		Dim height As Double = Image.Height * m_zoomFactor
		If m_zoomToFit Then
			Dim fitX As Double = area.Width / Image.Width
			Dim fitY As Double = area.Height / Image.Height
			If MaintainAspectRatio Then
				fitX = Math.Min(fitX, fitY)
				fitY = fitX
			End If
			width = Image.Width * fitX
			height = Image.Height * fitY
		End If

		Dim x As Integer = 0
		Dim y As Integer = 0
		If CenterImage Then
			x = CInt(Math.Max(0, (area.Width - width) / 2))
			y = CInt(Math.Max(0, (area.Height - height) / 2))
		End If
		If CInt(width) > 0 AndAlso CInt(height) > 0 Then
			pe.Graphics.DrawImage(Image, New Rectangle(x, y, CInt(width), CInt(height)))
		End If
	End Sub

End Class
