' Draws a label's text at Left, Top using the style fonts from objOptions.Style. Depending on
' Text_Alignment, Left is treated as the start, the end or the middle of the text. Each branch
' measures the text with the font it draws with and stores the result in DrawnBox, so DrawnBox
' reflects only the most recent Draw.
Imports System.Drawing.Text

Public Class LabelKC
    Inherits BasicInherit

#Region "Variables"
    Private m_strText As String
    Private m_Font As System.Drawing.Font
    ''' <summary>
    ''' Defaults to Left, so a label gets the colon rule in Draw unless another alignment is set.
    ''' </summary>
    Private m_TextAlignment As TextAlignment = TextAlignment.Left
    Private m_FontStyle As FontStyle = FontStyle.Regular
    Private m_strProperty As String
#End Region

    ''' <summary>The box the last Draw put the text in; a click on PIX hits the label there.</summary>
    Public DrawnBox As RectangleF

    Public Sub Draw(ByVal GFX As System.Drawing.Graphics)

        Using sf As New System.Drawing.StringFormat

            ' The hint is set on the caller's Graphics and stays in force for whatever is drawn on
            ' it afterwards.
            GFX.TextRenderingHint = TextRenderingHint.ClearTypeGridFit

            If Text = "True Involute Form Diameter:" Then
                Dim x As Int16 = 666
            End If

            If Me.Text_Alignment = TextAlignment.Left Then
                ' Left-aligned labels get a trailing colon added to Text itself, so the change
                ' lasts beyond this draw. The check stops repeated draws from adding a second
                ' colon, and an empty Text becomes ":".
                If Right(Text, 1) <> ":" Then : Text = Text & ":" : End If

                Using f As New Font(objOptions.Style.FontLabel.FontFamily, objOptions.Style.FontLabel.Size, objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)
                    Using brush As New SolidBrush(objOptions.Style.Color_Font_TypicalLabel)
                        GFX.DrawString(Text, f, brush, Me.Left, Me.Top, sf)
                        DrawnBox = New RectangleF(New PointF(Me.Left, Me.Top), GFX.MeasureString(Text, f))
                    End Using
                End Using

            ElseIf Me.Text_Alignment = TextAlignment.Right Then

                Using f As New Font(objOptions.Style.FontLabel.FontFamily, objOptions.Style.FontLabel.Size, objOptions.Style.FontLabel.Style, GraphicsUnit.Pixel)

                    Dim objSize As SizeF = GFX.MeasureString(Text, f)
                    ' Here Left marks the right end of the text. The measured width converts to
                    ' Int16 with rounding, so a width of 57.6 puts the text's start at Left - 58.
                    Dim intOffset As Int16 = objSize.Width

                    Using brush As New SolidBrush(objOptions.Style.Color_Font_TypicalLabel)
                        'with a screen index coordinate
                        GFX.DrawString(Text, f, brush, Me.Left - intOffset, Me.Top, sf)
                        DrawnBox = New RectangleF(Me.Left - intOffset, Me.Top, objSize.Width, objSize.Height)
                    End Using

                End Using

            ElseIf Me.Text_Alignment = TextAlignment.Center Then

                ' Centered labels use the column-label color and font. The two title property
                ' names get a fixed 14-pixel bold face instead of the style's size and style.
                Using brush As New SolidBrush(objOptions.Style.Color_Font_Column_Label)

                    If PropertyName = ("lblFormTitle") Or PropertyName = ("lblFormTitleGraphicsScreen") Then

                        Using f As New Font(objOptions.Style.FontColumnLabel.FontFamily, 14, FontStyle.Bold, GraphicsUnit.Pixel)
                            Dim objSize As SizeF = GFX.MeasureString(Text, f)
                            ' Half the measured width is rounded to Int16, so the middle of the
                            ' text lands near Left. For example, a width of 101.4 gives 50.7, and
                            ' the text starts at Left - 51.
                            Dim intOffset As Int16 = objSize.Width / 2
                            GFX.DrawString(Text, f, brush, Me.Left - intOffset, Me.Top, sf)
                            DrawnBox = New RectangleF(Me.Left - intOffset, Me.Top, objSize.Width, objSize.Height)
                        End Using

                    Else

                        Using f As New Font(objOptions.Style.FontColumnLabel.FontFamily, objOptions.Style.FontColumnLabel.Size, objOptions.Style.FontColumnLabel.Style, GraphicsUnit.Pixel)
                            Dim objSize As SizeF = GFX.MeasureString(Text, f)
                            Dim intOffset As Int16 = objSize.Width / 2
                            GFX.DrawString(Text, f, brush, Me.Left - intOffset, Me.Top)
                            DrawnBox = New RectangleF(Me.Left - intOffset, Me.Top, objSize.Width, objSize.Height)
                        End Using

                    End If

                End Using

            End If
        End Using


    End Sub

    Public Property PropertyName() As String
        Get
            Return m_strProperty
        End Get
        Set(ByVal Value As String)
            m_strProperty = Value
        End Set
    End Property

    Public Property myFontStyle() As FontStyle
        Get
            Return m_FontStyle
        End Get
        Set(ByVal Value As FontStyle)
            m_FontStyle = Value
        End Set
    End Property

    Public Property Text_Alignment() As TextAlignment
        Get
            Return m_TextAlignment
        End Get
        Set(ByVal Value As TextAlignment)
            m_TextAlignment = Value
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
    Public Property Font() As Drawing.Font
        Get
            Return m_Font
        End Get
        Set(ByVal Value As Drawing.Font)
            m_Font = Value
        End Set
    End Property

End Class 'Label
