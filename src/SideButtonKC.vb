''' <summary>
''' Owner-draws a narrow side-bar button with a small chevron and a caption. Draw picks one of two
''' looks. The button whose UniqueName equals the shared btnLastExpansionButtonPushed gets a
''' highlight fill and a left-pointing chevron, and it raises OverADropDownButton when the pointer
''' is in its rightmost 15 px. Every other button gets optional gradient or hover styling and a
''' right-pointing chevron. Colours and font come from objOptions.Style, and pointer position and
''' Resizing come from the base class, so the result depends on state that other code sets before
''' each repaint.
''' </summary>
Public Class SideButtonKC:Inherits GearTrax.BasicInherit

	Private m_Font As Font
	Private m_FontStyle As FontStyle
	Private m_Alignment As StringFormatFlags
	Private m_strText As String
	Private m_intTabIndex As Int16 = 0
	Private m_colItems As New Collection
	Private m_strUniqueName As String
	Private m_ArrowInCenter As Boolean = False
	Private m_blnUseGradiantFill As Boolean = True
	Private m_strProperty As String

	Public Sub New()

	End Sub

	Public Sub Draw(GFX As Graphics)

		Using newFont As New Font(objOptions.Style.FontLabel.FontFamily, objOptions.Style.FontLabel.Size, objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)

			Using ButtonFormat As New StringFormat

				GFX.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

				'bgfill
				Using bg As New SolidBrush(Color.Honeydew)

				Dim ButtonPoints() As PointF = {New Point(Left, Top), _
												New Point(Left + Width, Top), _
												New Point(Left + Width, Top + Height), _
												New Point(Left, Top + Height)}

				' Only an exact DirectionVertical value makes the caption vertical; any other
				' Alignment value, including combined flags, keeps the horizontal layout.
				If Alignment = StringFormatFlags.DirectionVertical Then
					ButtonFormat.FormatFlags = StringFormatFlags.DirectionVertical
				End If

				' An exact string match with the last pushed expansion button marks this button as
				' the active one.
				If Me.UniqueName = btnLastExpansionButtonPushed Then
					Using BPen As New Pen(objOptions.Style.Color_Textbox_Border, 1)
						GFX.DrawRectangle(BPen, Left, Top, Width, Height)
					End Using

					' As elsewhere, hover needs the pointer strictly inside the box and Resizing
					' to be False.
					If MSX > Left And MSX < Left + Width And MSY > Top And MSY < Top + Height And Resizing = False Then
						Using hoverBrush As New SolidBrush(objOptions.Style.Color_Mouse_Over)
							GFX.FillPolygon(hoverBrush, ButtonPoints)
						End Using
					Else
						' Both gradient ends use Color_Mouse_Over, so the active button keeps the
						' hover colour even when the pointer is elsewhere.
						Using bgBrush As New System.Drawing.Drawing2D.LinearGradientBrush(New Point(Left + Width, Top), New Point(Left, Top), objOptions.Style.Color_Mouse_Over, objOptions.Style.Color_Mouse_Over)
							GFX.FillPolygon(bgBrush, ButtonPoints)
						End Using
					End If

					Using ArrowBrush As New SolidBrush(objOptions.Style.Color_Textbox_Border)

						' The hot zone is the rightmost 15 px, as in the combo box, and this
						' method only ever sets the flag to True.
						If MSX > Left + Width - 15 AndAlso MSX < Left + Width AndAlso MSY > Top AndAlso MSY < Top + Height Then
							ArrowBrush.Color = Color.Gray
							If UsingADropDown = False Then OverADropDownButton = True
						Else
							ArrowBrush.Color = objOptions.Style.Color_Textbox_Border
						End If

						Using myPen As New Pen(ArrowBrush, 1)
							' The points run right to left and back, which gives a left-pointing
							' chevron. When not centred, it sits at fixed offsets from Top + 4 to
							' Top + 12; for Left 0 and Width 20 it spans x 12 to x 8.
							If ArrowInCenter = False Then
								GFX.DrawLine(myPen, New Point(Left + Width / 2 + 2, Top + 4), New Point(Left + Width / 2 - 2, Top + 8))
								GFX.DrawLine(myPen, New Point(Left + Width / 2 + 2, Top + 12), New Point(Left + Width / 2 - 2, Top + 8))
							Else
								GFX.DrawLine(myPen, New Point(Left + Width / 2 + 2, Top + Height / 2 - 4), New Point(Left + Width / 2 - 2, Top + Height / 2))
								GFX.DrawLine(myPen, New Point(Left + Width / 2 - 2, Top + Height / 2), New Point(Left + Width / 2 + 2, Top + Height / 2 + 4))
							End If
						End Using
					End Using  'ArrowBrush

				Else

					' With UseGradiantFill False, an inactive button gets no background or border,
					' only the chevron and caption.
					If UseGradiantFill = True Then
						If MSX > Left And MSX < Left + Width And MSY > Top And MSY < Top + Height And Resizing = False Then

							' A non-empty MouseOverText widens the hovered area to the left by the
							' text width plus 10 px, so the text fits beside the button.
							If MouseOverText <> "" Then

								Using NegativeLabelFont As New Font(objOptions.Style.FontLabel.FontFamily, objOptions.Style.FontLabel.Size, objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)
									Using LabelFormat As New StringFormat
										Dim TextMS2 As SizeF = GFX.MeasureString(MouseOverText, NegativeLabelFont)


										Using myPen As New Pen(objOptions.Style.Color_Textbox_Border, 1)
											' For text 40 px wide, the outline and fill start at
											' Left - 50 and the text at Left - 45, so the text
											' ends 5 px before the button's own left edge.
											GFX.DrawRectangle(myPen, Left - TextMS2.Width - 10, Top, Width + TextMS2.Width + 10, Height)
										End Using

										Dim NewButtonPoints() As PointF = {New Point(Left - TextMS2.Width - 10, Top), _
																		   New Point(Left + Width, Top), _
																		   New Point(Left + Width, Top + Height), _
																		   New Point(Left - TextMS2.Width - 10, Top + Height)}


										Using hoverBrush As New SolidBrush(objOptions.Style.Color_Mouse_Over)
											GFX.FillPolygon(hoverBrush, NewButtonPoints)
										End Using

										Using labelBrush As New SolidBrush(objOptions.Style.Color_Font_Textbox)
											' The text is centred vertically: Height 24 and a text
											' height of 14 place it at Top + 5.
											GFX.DrawString(MouseOverText, NegativeLabelFont, labelBrush, Left - TextMS2.Width - 5, Top + (Height - TextMS2.Height) * 0.5, LabelFormat)
										End Using
									End Using
								End Using

							Else

								Using hoverBrush As New SolidBrush(objOptions.Style.Color_Mouse_Over)
									GFX.FillPolygon(hoverBrush, ButtonPoints)
								End Using

								Using myPen As New Pen(objOptions.Style.Color_Textbox_Border, 1)
									GFX.DrawPolygon(myPen, ButtonPoints)
								End Using
							End If

						Else

							Using myPen As New Pen(objOptions.Style.Color_Textbox_Border, 1)
								GFX.DrawRectangle(myPen, Left, Top, Width, Height)
							End Using
							' This gradient runs horizontally across the width, and it is filled
							' after the border outline is drawn.
							Using bgBrush As New System.Drawing.Drawing2D.LinearGradientBrush(New Point(Left, Top), New Point(Left + Width, Top), objOptions.Style.Color_Textbox_Upper, objOptions.Style.Color_Textbox_Lower)
								GFX.FillPolygon(bgBrush, ButtonPoints)
							End Using
						End If
					End If

					' These points mirror the active button's, so an inactive button shows a
					' right-pointing chevron in the same place.
					Using ArrowPen As New Pen(objOptions.Style.Color_Textbox_Border, 1)
						If ArrowInCenter = False Then
							GFX.DrawLine(ArrowPen, New Point(Left + Width / 2 - 2, Top + 4), New Point(Left + Width / 2 + 2, Top + 8))
							GFX.DrawLine(ArrowPen, New Point(Left + Width / 2 - 2, Top + 12), New Point(Left + Width / 2 + 2, Top + 8))
						Else
							GFX.DrawLine(ArrowPen, New Point(Left + Width / 2 - 2, Top + Height / 2 - 4), New Point(Left + Width / 2 + 2, Top + Height / 2))
							GFX.DrawLine(ArrowPen, New Point(Left + Width / 2 + 2, Top + Height / 2), New Point(Left + Width / 2 - 2, Top + Height / 2 + 4))
						End If
					End Using

				End If

				' Only a Nothing Text skips the caption; otherwise a leading space pads it and
				' underscores show as spaces.
				If Me.Text IsNot Nothing Then
					Using TextBrush As New SolidBrush(objOptions.Style.Color_Font_Textbox)
						GFX.DrawString(" " & Replace(Text, "_", " "), newFont, TextBrush, Left - 1, Top + Width, ButtonFormat)
					End Using
				End If

				End Using 'bg fill

			End Using  'Using ButtonFormat

		End Using  'Using newFont

	End Sub

	Public Property PropertyName As String
		Get
			Return m_strProperty
		End Get
		Set(ByVal value As String)
			m_strProperty = value
		End Set
	End Property


	Public Property Text As String
		Get
			Return m_strText
		End Get
		Set(ByVal value As String)
			m_strText = value
		End Set
	End Property

	Public Property TabIndex As Int16
		Get
			Return m_intTabIndex
		End Get
		Set(ByVal value As Int16)
			m_intTabIndex = value
		End Set
	End Property

	Public Property Font As Font
		Get
			Return m_Font
		End Get
		Set(ByVal value As Font)
			m_Font = value
		End Set
	End Property
	Public Property FontStyle As FontStyle
		Get
			Return m_FontStyle
		End Get
		Set(ByVal value As FontStyle)
			m_FontStyle = value
		End Set
	End Property

	Public Property Alignment As StringFormatFlags
		Get
			Return m_Alignment
		End Get
		Set(ByVal value As StringFormatFlags)
			m_Alignment = value
		End Set
	End Property
	Public Property UniqueName As String
		Get
			Return m_strUniqueName
		End Get
		Set(ByVal value As String)
			m_strUniqueName = value
		End Set
	End Property
	Public Property Items As Collection
		Get
			Return m_colItems
		End Get
		Set(ByVal value As Collection)
			m_colItems = value
		End Set
	End Property
	Public Property ArrowInCenter As Boolean
		Get
			Return m_ArrowInCenter
		End Get
		Set(ByVal value As Boolean)
			m_ArrowInCenter = value
		End Set
	End Property
	Public Property UseGradiantFill As Boolean
		Get
			Return m_blnUseGradiantFill
		End Get
		Set(ByVal value As Boolean)
			m_blnUseGradiantFill = value
		End Set
	End Property
End Class
