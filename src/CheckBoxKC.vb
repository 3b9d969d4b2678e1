' Paints a checkbox onto a Graphics supplied by the caller, with its state held in plain
' properties that Draw reads on every call. Draw builds a square box of side Height at Left, Top.
' It then picks a hover look or a resting look from whether the KCTools.MSX, KCTools.MSY point
' lies inside the control, and draws the label to the right of the box. It adds a check mark last,
' when the control is both Enabled and Checked. The colors and fonts used by Draw come from
' objOptions.Style.
Imports System.Drawing.Text

Public Class CheckBoxKC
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
#End Region

#Region "Properties"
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
    ''' Only stores the flag; Draw shows the mark only when Enabled is also true.
    ''' </summary>
    Public Property Checked() As Boolean
        Get
            Return m_blnChecked
        End Get
        Set(ByVal Value As Boolean)
            If Me.PropertyName = "Center_Distance_Locked" Then
                Dim x As Int32 = 2
            End If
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

        If Me.PropertyName = "Center_Distance_Locked" Then
            Dim x As Int32 = 2
        End If

        ' One pen serves both the border and the check mark. Its width is raised only after the
        ' border is drawn, so the border stays 1 pixel wide.
        Using Pen As New System.Drawing.Pen(Brushes.Black, 1)

            Pen.Color = objOptions.Style.Color_Textbox_Border

            ' The box is a square of side Height at the control's top-left corner, so Width only
            ' matters for the hover test and the label runs to the right. For example, Left 100,
            ' Top 50 and Height 12 give corners (100,50), (112,50), (112,62) and (100,62).
            Dim drawPoints() As System.Drawing.Point = { _
                New System.Drawing.Point(Me.Left, Me.Top), _
                New System.Drawing.Point(Me.Left + Me.Height, Me.Top), _
                New System.Drawing.Point(Me.Left + Me.Height, Me.Top + Me.Height), _
                New System.Drawing.Point(Me.Left, Me.Top + Me.Height)}

            ' The hover test uses strict comparisons over the full Width, so the label area counts
            ' but the exact edge lines do not. Nothing shows as hovered while KCTools.Resizing is
            ' set.
            If KCTools.MSX > Me.Left And KCTools.MSX < Me.Left + Me.Width And _
                KCTools.MSY > Me.Top And KCTools.MSY < Me.Top + Me.Height And _
                Not KCTools.Resizing Then

                Using brush As New SolidBrush(objOptions.Style.Color_Mouse_Over)
                    GFX.FillPolygon(brush, drawPoints)
                End Using

                Dim brush3 As New SolidBrush(objOptions.Style.Color_Mouse_Over)
                GFX.FillPolygon(brush3, drawPoints)
                brush3.Dispose()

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
                        ' The label starts half a box-width past the box and one pixel above Top;
                        ' for example, Height 12 puts it at Left + 18.
                        GFX.DrawString(Text, f, brush, Me.Left + Me.Height * 1.5, Me.Top - 1)
                    End Using
                End Using

                ' The border goes on after the fill so the fill cannot cover it.
                GFX.DrawPolygon(Pen, drawPoints)

                ' The hover text is placed relative to the point's X, 10 pixels to its left and 22
                ' pixels below Top, and is not limited to the control's bounds.
                If MouseOverText <> "" Then

                    Using sf As New System.Drawing.StringFormat

                        Using f As New Font(objOptions.Style.FontLabel.FontFamily, objOptions.Style.FontLabel.Size, objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)

                            Dim objSize As SizeF = GFX.MeasureString(MouseOverText, f)

                            Using brush As New SolidBrush(objOptions.Style.Color_Font_TypicalLabel)
                                GFX.DrawString(MouseOverText, f, brush, KCTools.MSX - 10, Me.Top + 22, sf)
                            End Using

                        End Using

                    End Using

                End If

            Else
                ' Both gradient points share X = 0, so the blend runs purely top to bottom,
                ' whatever Left is. It goes from Color_Textbox_Upper at Top to Color_Textbox_Lower
                ' at Top + Height.
                Using lgBrush As New System.Drawing.Drawing2D.LinearGradientBrush(New Point(0, Me.Top), New Point(0, Me.Top + Me.Height), objOptions.Style.Color_Textbox_Upper, objOptions.Style.Color_Textbox_Lower)
                    GFX.FillPolygon(lgBrush, drawPoints)
                End Using

                Using f As New Font(objOptions.Style.FontLabel.FontFamily, objOptions.Style.FontLabel.Size, objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)
                    If Enabled Then
                        Using brush As New SolidBrush(objOptions.Style.Color_Font_TypicalLabel)
                            GFX.DrawString(Text, f, brush, Me.Left + Me.Height * 1.5, Me.Top - 1)
                        End Using
                    Else
                        ' A disabled control draws its label in gray, and the Enabled check below
                        ' gives it no mark even when Checked.
                        GFX.DrawString(Text, f, Brushes.Gray, Me.Left + Me.Height * 1.5, Me.Top - 1)
                    End If
                End Using

                GFX.DrawPolygon(Pen, drawPoints)

            End If

            If Enabled Then

                If Checked Then

                    Pen.Width = 2
                    ' Height / 3 and Height / 2 are floating divisions converted to Int16, which
                    ' rounds halves to even. Height 13 gives intAdd 4 and intAdd2 6 (6.5 rounds
                    ' down), while Height 15 gives 5 and 8.
                    Dim intAdd As Int16 = Height / 3
                    Dim intAdd2 As Int16 = Height / 2
                    ' Two strokes form the tick: from the left side at mid-height down to a point
                    ' a third of the way across near the bottom, then up to the top-right corner.
                    ' With Height 12 that is (Left+2, Top+6) to (Left+4, Top+9) to (Left+10,
                    ' Top+2).
                    GFX.DrawLine(Pen, Me.Left + 2, Me.Top + intAdd2, Me.Left + intAdd, (Me.Top + Me.Height) - 3)
                    GFX.DrawLine(Pen, Me.Left + intAdd, (Me.Top + Me.Height) - 3, (Me.Left + Me.Height) - 2, Me.Top + 2)

                End If

            End If

        End Using

    End Sub
#End Region

End Class
