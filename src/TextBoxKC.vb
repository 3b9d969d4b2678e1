''' <summary>
''' Paints a single text field onto a supplied Graphics surface. It draws a background chosen from
''' read-only, hover, themed-gradient or flat BackColor states, then the Text either centred or
''' wrapped in an inset rectangle, then an outline, then a mouse-over caption beside the pointer.
''' All hover decisions come from the shared pointer position in KCTools, and while hovered the box
''' writes MouseOverText into KCTools.MouseOverName. Hovering an editable themed box also drives
''' global state: it sets blnBevelMounting from PropertyName and asks frmGearTrax.picScreen to
''' refresh.
''' </summary>
Public Class TextBoxKC
    Inherits BasicInherit

    Private m_strText As String
    Private m_Alignment As Drawing.StringAlignment
    Private m_strProperty As String
    Private m_blnIsReadOnly As Boolean = False
    Private m_blnOnlyOnce As Boolean = False
    Private m_intTabIndex As Short = 0
    Private m_blnBackColorPublic As Boolean = False

    Public Sub Draw(ByVal GFX As System.Drawing.Graphics)

        GFX.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Dim ptText() As Drawing.PointF = {New Drawing.Point(Left, Top), _
                                          New Drawing.Point(Left + Width, Top), _
                                          New Drawing.Point(Left + Width, Top + Height), _
                                          New Drawing.Point(Left, Top + Height)}

        ' blnBackColorPublic switches from the themed colours to a flat BackColor fill; read-only
        ' styling applies only on the themed path.
        If Not blnBackColorPublic Then

            If IsReadOnly Then
                'this textbox can be clicked but not changed
                Using lgb As New Drawing.Drawing2D.LinearGradientBrush( _
                New Drawing.Point(0, Top), _
                New Drawing.Point(0, Top + Height), _
                objOptions.Style.Color_Textbox_Readonly_Upper, _
                objOptions.Style.Color_Textbox_Readonly_Lower)

                    GFX.FillPolygon(lgb, ptText)
                End Using
            Else

                If (KCTools.MSX > Left And KCTools.MSX < Left + Width And _
                      KCTools.MSY > Top And KCTools.MSY < Top + Height) And Not KCTools.Resizing Then
                    Using mob As New Drawing.SolidBrush(objOptions.Style.Color_Mouse_Over)
                        GFX.FillPolygon(mob, ptText)
                    End Using

                    ' blnBevelMounting becomes True only while the pointer is over one of the two
                    ' hub-side fields, and False over any other editable themed box; this Draw
                    ' assigns it only in the hover branch.
                    If PropertyName = "Hub_1st_Side_Diameter" Or PropertyName = "Hub_1st_Side_Projection" Then
                        blnBevelMounting = True
                    Else
                        blnBevelMounting = False
                    End If
                    ' Refresh repaints picScreen straight after the flag is set, on every hovered
                    ' paint, so that surface can reflect the new value; the call is skipped when
                    ' picScreen is Nothing.
                    If Not frmGearTrax.picScreen Is Nothing Then
                        frmGearTrax.picScreen.Refresh()
                    End If
                Else
                    ' The idle themed gradient is painted only when the assembly has at least one
                    ' position. With an empty colAssyPositions the box gets no background fill,
                    ' and whatever is already on the surface shows through.
                    If objAssemblyGearTeq.colAssyPositions.Count > 0 Then
                        Using lgb As New Drawing.Drawing2D.LinearGradientBrush( _
                       New Drawing.Point(0, Top), _
                       New Drawing.Point(0, Top + Height), _
                       objOptions.Style.Color_Textbox_Upper, _
                       objOptions.Style.Color_Textbox_Lower)

                            GFX.FillPolygon(lgb, ptText)
                        End Using
                    End If

                End If

            End If
        Else
            If (KCTools.MSX > Left And KCTools.MSX < Left + Width And _
             KCTools.MSY > Top And KCTools.MSY < Top + Height) And Not KCTools.Resizing Then

                Using mob As New Drawing.SolidBrush(objOptions.Style.Color_Mouse_Over)
                    GFX.FillPolygon(mob, ptText)
                End Using
            Else
                ' BackColor comes from the base class; hover still overrides it with the shared
                ' highlight colour.
                Using bcb As New Drawing.SolidBrush(BackColor)
                    GFX.FillPolygon(bcb, ptText)
                End Using
            End If
        End If


        Using sf As New Drawing.StringFormat
            Using fntTextbox As New Drawing.Font(objOptions.Style.FontTextbox.FontFamily, _
                                      objOptions.Style.FontTextbox.Size, _
                                      objOptions.Style.FontTextbox.Style, _
                                      Drawing.GraphicsUnit.Pixel)

                Using TextBrush As New Drawing.SolidBrush(objOptions.Style.Color_Font_Textbox)

                    ' Center alignment measures the text and draws it unclipped at Top+2. Every
                    ' other alignment, including Far, goes to the else branch and is laid out
                    ' left-aligned and wrapped in the inset rectangle by the default StringFormat.
                    If Alignment = Drawing.StringAlignment.Center Then
                        Dim MouseS As New System.Drawing.SizeF

                        MouseS = GFX.MeasureString(Text, fntTextbox)
                        ' The half-width is rounded to even into a Short. Example: Width 100 with
                        ' measured text 41 gives 20.5, stored as 20, so x = Left - 20 + 50 =
                        ' Left+30.
                        Dim intHalf As Short = MouseS.Width / 2
                        GFX.DrawString( _
                         Text, _
                         fntTextbox, _
                         TextBrush, _
                         (Left - intHalf) + Width / 2, _
                         Top + 2)
                    Else

                        Dim intTop As Short = Top + 2
                        Dim intHeight As Short = Height - 4
                        ' The rectangle is inset 2 pixels left and top and is 4 pixels shorter
                        ' than the box, so text starts inside the border and is clipped to the
                        ' rectangle.
                        Dim rectText As New System.Drawing.RectangleF(Left + 2, intTop, Width - 2, intHeight)
                        GFX.DrawString( _
                         Text, _
                         fntTextbox, _
                         TextBrush, _
                         rectText, sf)
                    End If
                End Using
            End Using
        End Using


        ' The outline is drawn after the fill and text so it stays visible over both.
        Using rb As New Drawing.SolidBrush(objOptions.Style.Color_Textbox_Border)
            Using p As New Drawing.Pen(rb)
                GFX.DrawPolygon(p, ptText)
            End Using
        End Using

        ' The tooltip hit-test uses the polygon test, independent of the hover checks used for the
        ' background above.
        If KCTools.KCIsSpotWithinPolygon(ptText, KCTools.MSX, KCTools.MSY) Then
            KCTools.MouseOverName = MouseOverText

            If Not MouseOverText = "" Then
                Using sf2 As New Drawing.StringFormat
                    Using MouseOverLabel As New Drawing.Font(objOptions.Style.FontLabel.FontFamily, _
                                              objOptions.Style.FontLabel.Size, _
                                              objOptions.Style.FontLabel.Style, _
                                              Drawing.GraphicsUnit.Pixel)


                        Dim MouseS As System.Drawing.SizeF = GFX.MeasureString(MouseOverText, MouseOverLabel)

                        Using LabelBrush As New Drawing.SolidBrush(objOptions.Style.Color_Font_TypicalLabel)
                            ' The caption follows the pointer, 10 pixels right and 10 up, and is
                            ' drawn last so it sits over the box.
                            GFX.DrawString(MouseOverText, _
                                           MouseOverLabel, _
                                           LabelBrush, _
                                           KCTools.MSX + 10, _
                                           KCTools.MSY - 10, sf2)

                        End Using
                    End Using
                End Using

            End If


        End If

    End Sub

    Public Property UniqueName() As String
        Get
            Return m_strUniqueName
        End Get
        Set(ByVal strName As String)
            m_strUniqueName = strName
        End Set
    End Property

    Private m_strUniqueName As String

    Public Property blnMultiLine() As Boolean
        Get
            Return m_blnMultiLine
        End Get
        Set(ByVal Value As Boolean)
            m_blnMultiLine = Value
        End Set
    End Property
    Private m_blnMultiLine As Boolean

    Public Property blnBackColorPublic() As Boolean
        Get
            Return m_blnBackColorPublic
        End Get
        Set(ByVal Value As Boolean)
            m_blnBackColorPublic = Value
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

    Public Property TabIndex() As Short
        Get
            Return m_intTabIndex
        End Get
        Set(ByVal Value As Short)
            m_intTabIndex = Value
        End Set
    End Property

    Public Property Alignment() As Drawing.StringAlignment
        Get
            Return m_Alignment
        End Get
        Set(ByVal Value As Drawing.StringAlignment)
            m_Alignment = Value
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

    Public Property IsReadOnly() As Boolean
        Get
            Return m_blnIsReadOnly
        End Get
        Set(ByVal Value As Boolean)
            m_blnIsReadOnly = Value
        End Set
    End Property

    Public Property OnlyOnce() As Boolean
        Get
            Return m_blnOnlyOnce
        End Get
        Set(ByVal Value As Boolean)
            m_blnOnlyOnce = Value
        End Set
    End Property

End Class
