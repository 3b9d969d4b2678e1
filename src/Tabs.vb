''' <summary>
''' Draws a row of tabs in which each slot gets an equal share of a span running from 32 pixels left
''' of Left to 8 short of Left+Width. TabsKC holds the tabs in colTabs and the selected one in the
''' 1-based SelectedTab. Draw walks the list in order. For each TabKC it draws a bottom line under
''' every unselected slot, then the caption, then a divider after every slot but the last.
''' TextCentered switches between captions centred in their slots, with the selected one enlarged,
''' and captions starting at slot midpoints. Colours and fonts come from objOptions.Style.
''' </summary>
Public Class TabsKC
    Inherits BasicInherit

    ''' <summary>
    ''' 1-based Collection; Draw reads each item by index as TabKC, so an item of another type fails
    ''' the cast.
    ''' </summary>
    Private m_colTabs As Collection = New Collection
    ''' <summary>
    ''' Index into colTabs starting at 1; a value outside 1..Count leaves every slot with a bottom
    ''' line.
    ''' </summary>
    Private m_intSelectedTab As Int16 = 1
    Private m_blnIsCentered As Boolean = False
    Private m_FontStyle As FontStyle = FontStyle.Regular

    Private m_strUniqueName As String
    Private m_intEditingTabNumber As Int16


    'PreSelected Methods
    Public Sub New()

    End Sub

    'Automatic Methods

    Public Property EditingTabNumber() As Int16
        Get
            Return m_intEditingTabNumber
        End Get
        Set(ByVal value As Int16)
            m_intEditingTabNumber = value


        End Set
    End Property


    Public Sub Draw(ByVal GFX As Graphics)



        ' The span is Width+24: Left 100 and Width 176 give 68 to 268, a width of 200, the figures
        ' used in the examples below.
        Dim LeftShift As Int16 = Left - 32
        Dim RightShift As Int16 = Left + Width - 8
        ' Stays 0, so bottom lines and dividers reach Top+Height.
        Dim ShiftTabs As Int16 = 0

        Using br As SolidBrush = New SolidBrush(objOptions.Style.Color_Font_Textbox)
            Using p As Pen = New Pen(objOptions.Style.Color_Textbox_Border, 1)
                Using fnt As Font = New Font(objOptions.Style.FontTextbox.FontFamily, objOptions.Style.FontTextbox.Size, objOptions.Style.FontTextbox.Style, GraphicsUnit.Pixel)
                    Using stf As StringFormat = New StringFormat

                        Dim path_1 As System.Drawing.Point() = {
                    New System.Drawing.Point(LeftShift, Top),
                    New System.Drawing.Point(RightShift, Top),
                    New System.Drawing.Point(RightShift, Top + Height),
                    New System.Drawing.Point(LeftShift, Top + Height)}

                        Dim UpperMouseX As Int16
                        Dim CurrentTab As Int16
                        ' The strict comparisons exclude the strip's top and bottom rows; when the
                        ' test fails or Resizing is True, both values stay 0.
                        If MSY > Top And MSY < Top + Height And Resizing = False Then
                            UpperMouseX = MSX - Left
                            CurrentTab = (UpperMouseX / Width) * colTabs.Count + 1 / 2
                        End If

                        ' An empty collection skips the loop, so nothing is drawn.
                        For x As Int16 = 1 To colTabs.Count()

                            ' Slot edges are proportional shares of the span rounded to Int16:
                            ' with 4 tabs, tab 2 runs from 118 (LowerTab) to 168 (UpperTab), with
                            ' its midpoint at 143.
                            Dim UpperTab As Int16 = x / colTabs.Count * (RightShift - LeftShift) + LeftShift
                            Dim LowerTab As Int16 = ((x - 1) / colTabs.Count * (RightShift - LeftShift)) + LeftShift

                            Dim path_2 As TabKC = colTabs.Item(x)

                            ' The selected slot gets no bottom line, so it stays open below while
                            ' the others are closed.
                            If x = SelectedTab Then
                            Else
                                GFX.DrawLine(p, New Point(UpperTab, Top + Height - ShiftTabs), New Point(LowerTab, Top + Height - ShiftTabs))
                            End If


                            ' When the first or last tab is selected, a 5-pixel step is drawn at
                            ' that end of the strip, down from Top and across to the edge.
                            If SelectedTab = 1 Then
                                GFX.DrawLine(p, New Point(LeftShift + 5, Top), New Point(LeftShift + 5, Top + Height))
                                GFX.DrawLine(p, New Point(LeftShift + 5, Top + Height), New Point(LeftShift, Top + Height))
                            End If

                            If SelectedTab = colTabs.Count Then
                                GFX.DrawLine(p, New Point(RightShift - 5, Top), New Point(RightShift - 5, Top + Height))
                                GFX.DrawLine(p, New Point(RightShift - 5, Top + Height), New Point(RightShift, Top + Height))
                            End If

                            If TextCentered Then
                                If x = SelectedTab Then
                                    ' The selected caption uses a font 2 units larger and sits at
                                    ' Top+5 instead of Top+3.
                                    Using fnt2 As Font = New Font(objOptions.Style.FontTextbox.FontFamily, objOptions.Style.FontTextbox.Size + 2, objOptions.Style.FontTextbox.Style, GraphicsUnit.Pixel)
                                        Dim sz2 As SizeF = GFX.MeasureString(path_2.Name, fnt2)
                                        'Midpoint minus half the width
                                        Dim sz3 As Int16 = sz2.Width / 2

                                        GFX.DrawString(path_2.Name, fnt2, br, ((UpperTab + LowerTab) / 2) - sz3, Top + 5, stf)
                                    End Using
                                Else
                                    Dim sz2 As SizeF = GFX.MeasureString(path_2.Name, fnt)
                                    'Midpoint minus half the width
                                    Dim sz3 As Int16 = sz2.Width / 2

                                    GFX.DrawString(path_2.Name, fnt, br, ((UpperTab + LowerTab) / 2) - sz3, Top + 3, stf)

                                End If
                            Else

                                ' Without centring, the caption's left edge sits at the slot
                                ' midpoint, x 143 in the example.
                                GFX.DrawString(path_2.Name, fnt, br, ((UpperTab + LowerTab) / 2), Top + 3, stf)
                            End If

                            ' A divider goes at each slot's right edge except the last, whose edge
                            ' is the end of the span.
                            If Not x = colTabs.Count Then
                                GFX.DrawLine(p, New Point(UpperTab, Top), New Point(UpperTab, Top + Height - ShiftTabs))
                                Dim path2 As System.Drawing.Point() = {
                                    New System.Drawing.Point(UpperTab, Top),
                                    New System.Drawing.Point(LowerTab, Top),
                                    New System.Drawing.Point(LowerTab, Top + Height - ShiftTabs),
                                    New System.Drawing.Point(UpperTab, Top + Height - ShiftTabs)}

                                Using br2 As SolidBrush = New SolidBrush(Color.FromArgb(99, 100, 100, 100))

                                End Using
                            End If
                        Next

                    End Using
                End Using
            End Using
        End Using

    End Sub

    Public Property UniqueName() As String
        Get
            Return m_strUniqueName
        End Get
        Set(ByVal value As String)
            m_strUniqueName = value
        End Set
    End Property

    Public Property myFontStyle() As Drawing.FontStyle
        Get
            Return m_FontStyle
        End Get
        Set(ByVal value As Drawing.FontStyle)
            m_FontStyle = value
        End Set
    End Property

    Public Property TextCentered() As Boolean
        Get
            Return m_blnIsCentered
        End Get
        Set(ByVal value As Boolean)
            m_blnIsCentered = value
        End Set
    End Property

    Public Property colTabs() As Collection
        Get
            Return m_colTabs
        End Get
        Set(ByVal value As Collection)
            m_colTabs = value
        End Set
    End Property

    Public Property SelectedTab() As Int16
        Get
            Return m_intSelectedTab
        End Get
        Set(ByVal value As Int16)
            m_intSelectedTab = value


        End Set
    End Property

End Class
''' <summary>
''' One tab entry; Name is the caption that TabsKC.Draw measures and places in its slot.
''' </summary>
Public Class TabKC
    Private m_strName As String
    Private m_strProperty As String


    Public Property Name() As String
        Get
            Return m_strName
        End Get
        Set(ByVal value As String)
            m_strName = value
        End Set
    End Property

    Public Property PropertyName() As String
        Get
            Return m_strProperty
        End Get
        Set(ByVal value As String)
            m_strProperty = value
        End Set
    End Property

End Class
