' Paints a radio button on a Graphics: a circle drawn through DrawRoutines.DrawCircleKC at the
' center of a Height-sized square at Left, Top, with the label to its right. Whether the
' KCTools.MSX, KCTools.MSY point is inside the control picks the look. The hover look adds an
' aquamarine disc and a bold label; the resting look uses plain label text, gray when disabled. A
' checked and enabled button also gets a small thick circle, drawn last at the same center.
Imports System.Drawing.Text

Public Class RadioButtonKC
    Inherits BasicInherit

#Region "Variables"
    Private m_strText As String
    Private m_Font As System.Drawing.Font
    Private m_ShadowColor As System.Drawing.Color
    Private m_BottomColor As System.Drawing.Color
    Private m_TopColor As System.Drawing.Color
    Private m_blnChecked As Boolean
    Private m_strProperty As String
    Private m_lngObject As Object
    ''' <summary>
    ''' Created empty with each instance, so it is not Nothing unless a caller assigns Nothing.
    ''' </summary>
    Private m_colOtherButtons As New Microsoft.VisualBasic.Collection
#End Region

#Region "Properties"
    Public Property colOtherButtons() As Microsoft.VisualBasic.Collection
        Get
            Return m_colOtherButtons
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            m_colOtherButtons = Value
        End Set
    End Property
    Public Property objLanguage() As Object
        Get
            Return m_lngObject
        End Get
        Set(ByVal Value As Object)
            m_lngObject = Value
        End Set
    End Property
    Public Property Text() As String
        Get
            Return m_strText
        End Get
        Set(ByVal Value As String)
            m_strText = Value
        End Set
    End Property
    Public Property Font() As System.Drawing.Font
        Get
            Return m_Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            m_Font = Value
        End Set
    End Property
    Public Property BottomColor() As System.Drawing.Color
        Get
            Return m_BottomColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_BottomColor = Value
        End Set
    End Property
    Public Property TopColor() As System.Drawing.Color
        Get
            Return m_TopColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_TopColor = Value
        End Set
    End Property
    Public Property ShadowColor() As System.Drawing.Color
        Get
            Return m_ShadowColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_ShadowColor = Value
        End Set
    End Property
    ''' <summary>
    ''' Only stores the flag; Draw shows the dot only when Enabled is also true.
    ''' </summary>
    Public Property Checked() As Boolean
        Get
            Return m_blnChecked
        End Get
        Set(ByVal Value As Boolean)
            m_blnChecked = Value
        End Set
    End Property
    Public Property PropertyName() As String
        Get
            Return m_strProperty
        End Get
        Set(ByVal Value As String)
            m_strProperty = Value
        End Set
    End Property
#End Region

#Region "Methods"
    Public Sub Draw(ByVal GFX As System.Drawing.Graphics)

        Using Pen As New System.Drawing.Pen(Brushes.Black, 1)

            Pen.Color = objOptions.Style.Color_Textbox_Border

            Dim drawPoints() As System.Drawing.Point = { _
                New System.Drawing.Point(Me.Left, Me.Top), _
                New System.Drawing.Point(Me.Left + Me.Height, Me.Top), _
                New System.Drawing.Point(Me.Left + Me.Height, Me.Top + Me.Height), _
                New System.Drawing.Point(Me.Left, Me.Top + Me.Height)}

            ' Same test as the checkbox: the whole Width counts, the exact edge lines do not, and
            ' nothing shows as hovered while KCTools.Resizing is set.
            If KCTools.MSX > Me.Left And KCTools.MSX < Me.Left + Me.Width And _
                       KCTools.MSY > Me.Top And KCTools.MSY < Me.Top + Me.Height And _
                       Not KCTools.Resizing Then

                ' Only a style exactly equal to Italic keeps italic; any other style, Bold Or
                ' Italic included, becomes plain Bold.
                Dim fntStyle As New FontStyle

                If objOptions.Style.FontLabel.Style = FontStyle.Italic Then
                    fntStyle = FontStyle.Bold Or FontStyle.Italic
                Else
                    fntStyle = FontStyle.Bold
                End If

                Using f As New Font(objOptions.Style.FontLabel.FontFamily, objOptions.Style.FontLabel.Size, fntStyle, GraphicsUnit.Pixel)
                    Using brush As New SolidBrush(objOptions.Style.Color_Font_TypicalLabel)
                        GFX.DrawString(Text, f, brush, Me.Left + Me.Height * 1.5, Me.Top - 1)
                    End Using
                End Using

                ' The disc fills the Height-sized square at Left, Top. It is drawn before the
                ' circle outline, so the outline stays visible on top of it.
                GFX.FillEllipse(Brushes.Aquamarine, CType(Me.Left, Integer), CType(Me.Top, Integer), CType(Me.Height, Integer), CType(Me.Height, Integer))

                ' The center comes from floating division, so an odd Height gives a half-pixel
                ' value; for example, Left 40 and Height 13 give 46.5. That value goes straight to
                ' DrawCircleKC here, while the checked dot below first rounds it with CInt, which
                ' takes 46.5 to 46.
                DrawRoutines.DrawCircleKC(GFX, Me.Left + Me.Height / 2, Me.Top + Me.Height / 2, 6, Pen)

            Else

                DrawRoutines.DrawCircleKC(GFX, Me.Left + Me.Height / 2, Me.Top + Me.Height / 2, 6, Pen)

                Using f As New Font(objOptions.Style.FontLabel.FontFamily, objOptions.Style.FontLabel.Size, objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)
                    If Enabled Then
                        Using brush As New SolidBrush(objOptions.Style.Color_Font_TypicalLabel)
                            ' The resting label sits 1.2 times Height past Left and level with
                            ' Top, while the hover label sits 1.5 times Height past Left and one
                            ' pixel higher. With Height 12 that is Left + 14.4 against Left + 18,
                            ' so the text shifts when the look changes.
                            GFX.DrawString(Text, f, brush, Me.Left + Me.Height * 1.2, Me.Top)
                        End Using
                    Else
                        GFX.DrawString(Text, f, Brushes.Gray, Me.Left + Me.Height * 1.2, Me.Top)
                    End If
                End Using

            End If

            If Enabled Then

                If Checked Then
                    ' The width is raised only after the outline is drawn, so the ring keeps its
                    ' 1-pixel pen and only the inner circle is thick.
                    Pen.Width = 3
                    DrawRoutines.DrawCircleKC(GFX, CInt(Me.Left + Me.Height / 2), CInt(Me.Top + Me.Height / 2), 2, Pen)
                End If

            End If
        End Using

    End Sub
#End Region

End Class
