''' <summary>
''' Shows one picture from Form1.ImageListPlanets, chosen by objPlanetarySetup.intFigure. While the
''' control is hovered, it draws left and right arrow marks showing whether a lower or higher figure
''' lies within intLowLimit and intHighLimit. ImageIndex reads and writes the shared setup object
''' rather than a field, so any code that changes intFigure changes the picture on the next Draw.
''' </summary>
Public Class PictureIndexerKC:Inherits GearTrax.BasicInherit


	Private m_intImageIndex As Int16 = 0

	Private m_blnWithBorder As Boolean = True

	Private m_ArrowColor As Color = Color.Aquamarine
	Private m_sngNUDfactor As Single = 0.25
	Private m_intStep As Int16 = 1
	Private m_intLowLimit As Int16 = 0
	Private m_intHighLimit As Int16 = 100

	Public Sub New()

	End Sub


	Public Sub Draw(GFX As Graphics)

		' DrawImage treats three points as the upper-left, upper-right and lower-left corners, so
		' the image is stretched to fill the box exactly.
		Dim ButtonPoints() As Point = {New Point(Left, Top), _
									   New Point(Left + Width, Top), _
									   New Point(Left, Top + Height)}
		' The Image property is evaluated inside this Try, so a failed image-list lookup is
		' swallowed too and the arrows are still drawn.
		Try
			GFX.DrawImage(Image, ButtonPoints)  'Keeps GDI+ erors from happening

		Catch ex As Exception

		End Try

		If MSX > Left AndAlso MSX < Left + Width AndAlso MSY > Top AndAlso MSY < Top + Height And Resizing = False AndAlso AmScrolling = False Then

			Using LeftUpDown As New Pen(m_ArrowColor, 4)

				' The left arrow needs ImageIndex - 1 above the low limit: with intLowLimit 0,
				' figure 1 shows no left arrow and figure 2 shows one.
				If ImageIndex - 1 > intLowLimit Then
					GFX.DrawLine(LeftUpDown, New Point(Left + 10, Top + Height / 2), New Point(Left + 20, Top + Height / 2 - 20))
					GFX.DrawLine(LeftUpDown, New Point(Left + 10, Top + Height / 2), New Point(Left + 20, Top + Height / 2 + 20))
				End If

				' The right arrow shows while the figure is below the high limit, so with the
				' default of 100 it appears up to figure 99.
				If ImageIndex < intHighLimit Then
					GFX.DrawLine(LeftUpDown, New Point(Left + Width - 10, Top + Height / 2), New Point(Left + Width - 20, Top + Height / 2 - 20))
					GFX.DrawLine(LeftUpDown, New Point(Left + Width - 10, Top + Height / 2), New Point(Left + Width - 20, Top + Height / 2 + 20))
				End If

			End Using
		End If
	End Sub

	Public Property ImageIndex As Int16
		Get
			Return objPlanetarySetup.intFigure
		End Get
		Set(value As Int16)
			objPlanetarySetup.intFigure = value
		End Set
	End Property

	Public ReadOnly Property Image As Image
		Get

			' Reading Image writes a figure of 0 back as 1 in the shared setup object.
			If ImageIndex = 0 Then ImageIndex = 1

			Dim Index As Int16 = ImageIndex - 1
			' Figures become zero-based list positions: figures 3 and 4 give 2 and 3, and both are
			' replaced by 4; figure 30 gives 29, which is replaced by 12.
			If Index = 2 Or Index = 3 Then Index = 4
			If Index = 29 Then Index = 12

			Return Form1.ImageListPlanets.Images(Index)
		End Get
	End Property

	Public Property intHighLimit As Int16
		Get
			Return m_intHighLimit
		End Get
		Set(ByVal value As Int16)
			m_intHighLimit = value
		End Set
	End Property

	Public Property intLowLimit As Int16
		Get
			Return m_intLowLimit
		End Get
		Set(ByVal value As Int16)
			m_intLowLimit = value
		End Set
	End Property

	Public Property Increment As Int16
		Get
			Return m_intStep
		End Get
		Set(ByVal value As Int16)
			m_intStep = value
		End Set
	End Property

	Public Property sngNUDfactor As Single
		Get
			Return m_sngNUDfactor
		End Get
		Set(ByVal value As Single)
			m_sngNUDfactor = value
		End Set
	End Property
End Class
