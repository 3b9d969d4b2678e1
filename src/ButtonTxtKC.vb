' Paints a rectangular owner-drawn button with one or two centred lines of caption text. The fill
' depends on the pointer position, the mouse-button state and the Resizing flag from the base
' class, and colours and font come from objOptions.Style. Draw keeps no drawing state of its own,
' so each repaint must call it again; the properties only hold strings for callers.
Imports System.Drawing.Drawing2D


Public Class ButtonTxtKC:Inherits GearTrax.BasicInherit

	Private m_strText1 As String
	Private m_strText2 As String
	Private m_strUniqueName As String
	Private m_strProperty As String

	Public Sub New()

	End Sub

	Public Sub Draw(GFX As Graphics)

		Dim Offset As Int32 = 0
		If MouseIsDown Then
			Offset = 1
		End If

		'Top of the button
		Dim ButtonPoints() As Point = {New Point(Left, Top), _
									   New Point(Left + Width, Top), _
									   New Point(Left + Width, Top + Height), _
									   New Point(Left, Top + Height)}


		' The comparisons are strict, so the pointer counts as over the button only strictly
		' inside its edges, and no hover or pressed colour appears while Resizing is True.
		If MSX > Left And MSX < Left + Width And MSY > Top And MSY < Top + Height And Resizing = False Then
			If MouseIsDown Then
				Using downBrush As New SolidBrush(Color.LightBlue)
					GFX.FillPolygon(downBrush, ButtonPoints)
				End Using
			Else                                   'OTHERWISE, PUT A NORMAL COLORED BOX WITH LIGHT COLOR WORD ONLY
				Using overBrush As New SolidBrush(objOptions.Style.Color_Mouse_Over)
					GFX.FillPolygon(overBrush, ButtonPoints)
				End Using
			End If

		Else  'IF MOUSE IS NOT OVER THIS BOX, PAINT THE DEFALT COLOR SCHEME AND LIGHT COLOR WORDS
			' The gradient runs vertically from Top to Top + Height, so it lines up with the box
			' at any x position.
			Using bgBrush As New System.Drawing.Drawing2D.LinearGradientBrush(New Point(0, Top), New Point(0, Top + Height), objOptions.Style.Color_Textbox_Upper, objOptions.Style.Color_Textbox_Lower)
				GFX.FillPolygon(bgBrush, ButtonPoints)
			End Using
		End If

		Using bPen As New Pen(objOptions.Style.Color_Textbox_Border, 1)        'DARK OUTLINE
			GFX.DrawPolygon(bPen, ButtonPoints)
		End Using

		'Write the words on the textbox
		Using TextBrush As New SolidBrush(objOptions.Style.Color_Font_Textbox)
			Using ButtonFont As New Font(objOptions.Style.FontTextbox.FontFamily, objOptions.Style.FontTextbox.Size, objOptions.Style.FontTextbox.Style, GraphicsUnit.Pixel)

				Using TextFormat As New StringFormat

					' VB compares Nothing as equal to an empty string, so an unset Text2 also
					' takes this single-line path.
					If Me.Text2 = "" Then
						Dim TextMS As SizeF = GFX.MeasureString(Me.Text1, ButtonFont)
						' For Height 20 and a measured text height of 14, y2 = 3, so the text
						' starts 3 px below Top.
						Dim y2 As Int16 = (Me.Height - TextMS.Height) / 2
						GFX.DrawString(Me.Text1, ButtonFont, TextBrush, Left + (Width / 2) - TextMS.Width / 2 + 2, Top + y2, TextFormat)
					Else
						Dim TextMS As SizeF = GFX.MeasureString(Me.Text1, ButtonFont)
						' With two lines, the first ends at the vertical centre and the second
						' starts there, and each is centred on its own measured width.
						GFX.DrawString(Me.Text1, ButtonFont, TextBrush, Left + Width / 2 - TextMS.Width / 2, Top + Height / 2 - TextMS.Height, TextFormat)
						TextMS = GFX.MeasureString(Me.Text2, ButtonFont)
						GFX.DrawString(Me.Text2, ButtonFont, TextBrush, (Left + Width / 2) - (TextMS.Width / 2), (Top + Height / 2), TextFormat)
					End If

				End Using
			End Using

		End Using

	End Sub

	Public Property UniqueName As String
		Get
			Return m_strUniqueName
		End Get
		Set(ByVal value As String)
			m_strUniqueName = value
		End Set
	End Property

	Public Property PropertyName As String
		Get
			Return m_strProperty
		End Get
		Set(ByVal value As String)
			m_strProperty = value
		End Set
	End Property
	Public Property Text1 As String
		Get
			Return m_strText1
		End Get
		Set(ByVal value As String)
			m_strText1 = value
		End Set
	End Property

	Public Property Text2 As String
		Get
			Return m_strText2
		End Get
		Set(ByVal value As String)
			m_strText2 = value
		End Set
	End Property

End Class
