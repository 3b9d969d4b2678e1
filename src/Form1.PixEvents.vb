' Paints the PIX surface, on which the borderless form draws its own controls, and turns PIX mouse
' events into window resizing, window dragging, slider dragging and clicks on those drawn
' controls. MouseMove sets the edge flags. MouseDown reads them to choose a ResizeBy mode or to
' start a title-strip drag. While the button is held, MouseMove resizes or moves the form, and
' MouseUp clears all press state and hit-tests the control collections for a plain left click. The
' handlers share form fields (MSX, MSY, sngMouseDownX/Y, RightEdge, BottomEdge, DragX/DragY,
' Dragging, ResizeBy), so each press must go through MouseDown before MouseMove or MouseUp uses
' them. ReassignComponentsToControlsKC sends every control collection through ResetObjectComponent
' so the drawn controls point at freshly loaded design objects.
Option Explicit On

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub PIX_Paint(sender As Object, e As PaintEventArgs) Handles PIX.Paint

        ' These settings apply to everything DrawScreen0 later draws on this Graphics, so they
        ' must be set before it runs.
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit

        ' The gradient runs vertically from the top of PIX to the form's height, with both colours
        ' taken from the current options style. It fills FWID by FHI, the size cached by
        ' PIX_Resize.
        Using lgBrush As New System.Drawing.Drawing2D.LinearGradientBrush(New System.Drawing.Point(0, 0), New System.Drawing.Point(0, Me.Height), objOptions.Style.Color_Main_Screen_Upper, objOptions.Style.Color_Main_Screen_Lower)
            e.Graphics.FillRectangle(lgBrush, 0, 0, FWID, FHI)
        End Using

        ' The controls are drawn after the background fill, because painting the gradient
        ' afterwards would cover them.
        DrawScreen0(e.Graphics)

    End Sub

    Private Sub PIX_Resize(sender As Object, e As EventArgs) Handles PIX.Resize
        ' FHI and FWID cache the PIX size for the paint fill and the bottom-right corner test in
        ' MouseDown.
        FHI = PIX.Height
        FWID = PIX.Width
        ' The title buttons stay pinned to the right edge at fixed offsets from the form width:
        ' Exit 40, Minimize 80, Options 120, Redo 160, Undo 200, Notes 240. For example, a width
        ' of 800 puts btnExit at 760 and btnNotesButton at 560.
        btnExit.Left = Me.Width - 40
        btnMin.Left = Me.Width - 80
        btnOptions.Left = Me.Width - 120
        btnUndo.Left = Me.Width - 200
        btnRedo.Left = Me.Width - 160
        btnNotesButton.Left = Me.Width - 240
        FormFrameMS.Width = Me.Width
        FormFrameMS.Height = Me.Height

    End Sub

    Private Sub PIX_MouseMove(sender As Object, e As MouseEventArgs) Handles PIX.MouseMove
        ' The Static value survives between events. Once a slider drag has started, it keeps
        ' following the pointer even after the pointer leaves the knob, until the button is
        ' released.
        Static blnSliderIsActive2 As Boolean

        ' MSX and MSY keep the last PIX-relative pointer position, which MouseDown reads for its
        ' title-strip and corner tests.
        MSX = e.X
        MSY = e.Y

        'Trap for Max or Min
        If objOptions.Tether_Graphics_Form Then
            ' When the graphics form is tethered, the edge cursors, the resize modes and the
            ' edge-flag updates are all skipped, so the flags keep whatever values they last held.
            PIX.Cursor = Cursors.Arrow
        Else

            ' The cursor is chosen from flags set at the end of the previous move event. Corners
            ' are tested before single edges, so a corner wins.
            If OverLeftEdge AndAlso OverBottomEdge Then
                PIX.Cursor = Cursors.SizeNESW
            ElseIf OverRightEdge AndAlso OverTopEdge Then
                PIX.Cursor = Cursors.SizeNESW
            ElseIf OverRightEdge AndAlso OverBottomEdge Then
                PIX.Cursor = Cursors.SizeNWSE
            ElseIf OverLeftEdge AndAlso OverTopEdge Then
                PIX.Cursor = Cursors.SizeNWSE
            ElseIf OverLeftEdge Then
                PIX.Cursor = Cursors.SizeWE
            ElseIf OverRightEdge Then
                PIX.Cursor = Cursors.SizeWE
            ElseIf OverBottomEdge Then
                PIX.Cursor = Cursors.SizeNS
            ElseIf OverTopEdge Then
                PIX.Cursor = Cursors.SizeNS
            Else
                PIX.Cursor = Cursors.Arrow
            End If

            ' Screen coordinates are used for the left and top edges because moving Left or Top
            ' shifts PIX under the pointer, which would make e.X and e.Y drift.
            Dim MouseX As Short = Cursor.Position.X
            Dim MouseY As Short = Cursor.Position.Y

            ' MouseDown sets ResizeBy and MouseUp resets it to Nope. Every case that resizes exits
            ' early, so the edge flags below stay frozen during a resize.
            Select Case ResizeBy
                Case ResizeGTX.Drag
                    PIX.Cursor = Cursors.SizeAll
                Case ResizeGTX.SE
                    Dim minSize As Size = MinimumSize
                    ' The east and south edges grow by the pointer delta since the last event, and
                    ' the base is then moved to the current point. For example, width 600, base x
                    ' 596 and pointer at 610 give width 614 and base 610.
                    Me.Width = Me.Width + e.X - sngMouseDownX
                    sngMouseDownX = e.X
                    Me.Height = Me.Height + e.Y - sngMouseDownY
                    sngMouseDownY = e.Y
                    Exit Sub

                Case ResizeGTX.SW
                    Dim minSize As Size = MinimumSize
                    ' The right side stays fixed while the left side follows the screen pointer.
                    ' For example, with RightEdge 603 and the pointer at screen x 50, Width
                    ' becomes 553 and Left becomes 50. If that width would not exceed MinimumSize,
                    ' the width is clamped and Left stays where it is.
                    If minSize.Width < (RightEdge - MouseX) Then
                        Me.Width = (RightEdge - MouseX)
                        Me.Left = MouseX
                        sngMouseDownX = e.X
                    Else
                        Me.Width = minSize.Width
                    End If

                    ' The bottom edge follows the same incremental delta as in the SE case.
                    Me.Height = Me.Height + e.Y - sngMouseDownY
                    sngMouseDownY = e.Y
                    Exit Sub

                Case ResizeGTX.E
                    Me.Width = Me.Width + e.X - sngMouseDownX
                    sngMouseDownX = e.X
                    Exit Sub

                Case ResizeGTX.S
                    Me.Height = Me.Height + e.Y - sngMouseDownY
                    sngMouseDownY = e.Y
                    Exit Sub

                Case ResizeGTX.W
                    Dim minSize As Size = MinimumSize
                    ' The clamp works the same way as in SW: below the minimum width, only Width
                    ' is set and Left does not move.
                    If minSize.Width < (RightEdge - MouseX) Then
                        Me.Left = MouseX
                        Me.Width = (RightEdge - MouseX)
                        sngMouseDownX = e.X
                    Else
                        Me.Width = minSize.Width
                    End If
                    Exit Sub

                Case ResizeGTX.N
                    ' The bottom stays fixed at BottomEdge while the top follows the pointer. If
                    ' the height would not exceed the minimum, there is no Exit Sub, so control
                    ' falls through to the edge-flag updates below.
                    If MinimumSize.Height < (BottomEdge - MouseY) Then
                        Me.Height = (BottomEdge - MouseY)
                        Me.Top = MouseY
                        Exit Sub
                    End If

                Case ResizeGTX.NE
                    ' The top edge follows the N rule and the right edge follows the E delta.
                    If MinimumSize.Height < (BottomEdge - MouseY) Then
                        Me.Height = (BottomEdge - MouseY)
                        Me.Top = MouseY
                    End If
                    Me.Width = Me.Width + e.X - sngMouseDownX
                    sngMouseDownX = e.X
                    sngMouseDownY = e.Y
                    Exit Sub

                Case ResizeGTX.NW
                    Dim minSize As Size = MinimumSize
                    ' Height and width are each clamped on their own, so one axis can stop at its
                    ' minimum while the other keeps following the pointer.
                    If minSize.Height < (BottomEdge - MouseY) Then
                        Me.Height = (BottomEdge - MouseY)
                        Me.Top = MouseY
                    End If
                    If minSize.Width < (RightEdge - MouseX) Then
                        Me.Width = (RightEdge - MouseX)
                        Me.Left = MouseX
                        sngMouseDownX = e.X
                    End If
                    Exit Sub

            End Select

            ' The hit zones are 8 px at the top, left and bottom, and 4 px at the right, measured
            ' against the form's size. For example, with a width of 800 the right flag sets when
            ' e.X is greater than 796.
            If e.Y < 8 Then
                OverTopEdge = True
            Else
                OverTopEdge = False
            End If

            If e.X < 8 Then
                OverLeftEdge = True
            Else
                OverLeftEdge = False
            End If
            If e.X > (Me.Width - 4) Then
                OverRightEdge = True
            Else
                OverRightEdge = False
            End If
            If e.Y > (Me.Height - 8) Then
                OverBottomEdge = True
            Else
                OverBottomEdge = False
            End If
        End If

        ' The new position is the form position at the press plus the pointer's screen
        ' displacement since then. For example, FormX 100, DragX 300 and pointer x 350 give Left
        ' 150.
        If Dragging Then
            Me.Top = FormY + System.Windows.Forms.Control.MousePosition.Y - DragY
            Me.Left = FormX + System.Windows.Forms.Control.MousePosition.X - DragX
        Else
            ' Releasing the button clears the slider latch, so the next slider drag must start on
            ' the knob again.
            If MouseIsDown = False Then
                blnSliderIsActive2 = False
            End If

            'Catch for Sliding Like Hyperlynx
            If MouseIsDown Then
                If objActiveControl IsNot Nothing Then 'Sliding Control

                    ' A slider drag starts only when the pointer is over the knob. After that, the
                    ' Static latch keeps it going, and the slider is positioned from the
                    ' PIX-relative X.
                    If TypeOf objActiveControl Is SliderKC Then
                        Dim objS As SliderKC = objActiveControl
                        If objS.IsMouseOverSlider Or blnSliderIsActive2 Then
                            objS.PositionSliderByMouseX(MSX)
                            blnSliderIsActive2 = True
                        End If
                    End If
                End If
            End If

            MouseOverName = ""
            ' Outside a window drag, PIX is repainted on every mouse move.
            PIX.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Hides the overlay editors (combo, list and menu strip) and disables Text1. The grid stays up
    ''' only while blnKeep_grdDataAlive is set and colExpandedCollection has items. MouseUp calls
    ''' this before it hit-tests.
    ''' </summary>
    Private Sub ResetControls()
        Combo1.Visible = False
        Text1.Enabled = False
        List1.Visible = False
        MenuStrip1.Visible = False

        ' An empty expanded collection turns the keep flag off, and the flag stays off until
        ' something else sets it.
        If colExpandedCollection.Count = 0 Then
            blnKeep_grdDataAlive = False
        End If

        If blnKeep_grdDataAlive Then
            Dim x As Short = 8
        End If

        grdData.Enabled = blnKeep_grdDataAlive
        grdData.Visible = blnKeep_grdDataAlive

    End Sub


    Private Sub PIX_MouseDown(sender As Object, e As MouseEventArgs) Handles PIX.MouseDown

        ' The press point, in PIX coordinates, is the base for the incremental resize deltas in
        ' MouseMove.
        sngMouseDownX = e.X
        sngMouseDownY = e.Y

        MouseIsDown = True

        ' Exactly one button flag is set per press, and MouseUp clears all three.
        If e.Button = MouseButtons.Middle Then
            blnMMouseDown = True

        ElseIf e.Button = MouseButtons.Right Then
            blnRMouseDown = True

        ElseIf e.Button = MouseButtons.Left Then
            ' RightEdge and BottomEdge are the pointer's screen position plus the form size. For a
            ' press near the left or top edge, this is close to the screen edge that W, SW, NW, N
            ' and NE hold fixed. For example, Left 100, width 500 and a press at e.X 3 give
            ' RightEdge 603.
            RightEdge = System.Windows.Forms.Cursor.Position.X + Me.Width
            BottomEdge = System.Windows.Forms.Cursor.Position.Y + Me.Height
            blnLMouseDown = True

        End If

        ' The edge flags come from the last MouseMove. Every resize mode exits early, so a press
        ' on an edge never reaches the drag setup below.
        If blnLMouseDown Then
            If OverTopEdge And OverRightEdge Then
                ResizeBy = ResizeGTX.NE
                PIX.Cursor = Cursors.SizeNESW
                Exit Sub

            ElseIf OverRightEdge And OverBottomEdge Then
                ResizeBy = ResizeGTX.SE
                PIX.Cursor = Cursors.SizeNWSE
                Exit Sub

            ElseIf OverBottomEdge And OverLeftEdge Then
                ResizeBy = ResizeGTX.SW
                PIX.Cursor = Cursors.SizeNESW
                Exit Sub

            ElseIf OverLeftEdge And OverTopEdge Then
                ResizeBy = ResizeGTX.NW
                PIX.Cursor = Cursors.SizeNWSE
                Exit Sub

            ElseIf OverTopEdge Then
                ResizeBy = ResizeGTX.N
                PIX.Cursor = Cursors.SizeNS
                Exit Sub

            ElseIf OverRightEdge Then
                ResizeBy = ResizeGTX.E
                PIX.Cursor = Cursors.SizeWE
                Exit Sub

            ElseIf OverBottomEdge Then
                ResizeBy = ResizeGTX.S
                PIX.Cursor = Cursors.SizeNS
                Exit Sub

            ElseIf OverLeftEdge Then
                ResizeBy = ResizeGTX.W
                PIX.Cursor = Cursors.SizeWE
                Exit Sub

            ElseIf e.Y < 26 Then
                ResizeBy = ResizeGTX.Drag
                PIX.Cursor = Cursors.SizeAll

            Else
                ResizeBy = ResizeGTX.Nope
                PIX.Cursor = Cursors.Arrow

            End If
        Else
            ResizeBy = ResizeGTX.Nope
            PIX.Cursor = Cursors.Arrow
        End If

        ' The drag starts when the last move was in the top 24 px and not over the Exit, Minimize
        ' or Maximize names. The test does not check the button. A press at y 24 or 25 gets Drag
        ' mode but no Dragging.
        If Dragging = False AndAlso MSY < 24 AndAlso MouseOverName <> "Exit" AndAlso MouseOverName <> "Minimize" AndAlso MouseOverName <> "Maximize" Then

            ' The screen pointer and the form position are saved so that MouseMove can add the
            ' pointer displacement to them.
            DragY = System.Windows.Forms.Control.MousePosition.Y
            DragX = System.Windows.Forms.Control.MousePosition.X

            FormX = Me.Left
            FormY = Me.Top

            Dragging = True

        End If

        If MSX > FWID - 23 AndAlso MSX < FWID AndAlso MSY > FHI - 23 AndAlso MSY < FHI Then
            If Not WindowState = FormWindowState.Maximized Then

            End If

        End If
        PIX.Refresh()

    End Sub


    ''' <summary>
    ''' Ends a press on PIX. A left click that neither resized nor moved the window goes to the drawn
    ''' control under the pointer: the last one DrawScreen0 paints there becomes objActiveControl and
    ''' its handler runs. An open edit in Text1 is committed first, and the list, menu strip and grid
    ''' are closed.
    ''' </summary>
    Private Sub PIX_MouseUp(sender As Object, e As MouseEventArgs) Handles PIX.MouseUp
        ' A title-strip press that ends where it began has not moved, so it still counts as a
        ' click.
        Dim blnMoved As Boolean = Dragging AndAlso (System.Windows.Forms.Control.MousePosition.X <> DragX OrElse System.Windows.Forms.Control.MousePosition.Y <> DragY)
        ' Presses on an edge never count as clicks. Both values are computed before the reset
        ' below, which clears what they read.
        Dim blnClick As Boolean = blnLMouseDown AndAlso Not blnMoved AndAlso (ResizeBy = ResizeGTX.Nope OrElse ResizeBy = ResizeGTX.Drag)

        ' All press state is cleared whatever the button was, so the next MouseDown starts fresh.
        MouseIsDown = False
        Dragging = False
        ResizeBy = ResizeGTX.Nope
        blnLMouseDown = False
        blnRMouseDown = False
        blnMMouseDown = False
        PIX.Cursor = Cursors.Arrow

        If blnClick Then
            ' Taking the focus from Text1 runs Text1_LostFocus for the control it was opened on.
            If Text1.Focused Then ActiveControl = Nothing
            ResetControls()

            Dim objHit As Object = Nothing
            ' The collections are scanned in this order and every hit overwrites objHit, so an
            ' expanded-panel control wins over one in colActive beneath it.
            For Each col As Collection In New Collection() {colActive, colControlsForm, colExpandedCollection}
                For Each o As Object In col
                    ' The window frame is drawn over everything but takes no clicks.
                    If o.Visible AndAlso o.Enabled AndAlso Not TypeOf o Is FormFrameKC AndAlso Not (o.VisibleEnabledOnExpandedOnly AndAlso Not IsExpanded) AndAlso Not (o.VisibleEnabledOnRetractedOnly AndAlso IsExpanded) Then
                        ' A tab strip is drawn from 32 px left of its Left; a few buttons size by Square;
                        ' a label has no size of its own and is hit on the box its last Draw measured.
                        Dim intL As Integer = o.Left - If(TypeOf o Is TabsKC, 32, 0)
                        ' The tab hit box starts 32 px left of Left but is widened by only 24. For
                        ' example, Left 100 and Width 200 span x 68 to 292.
                        Dim intW As Integer = o.Width + If(TypeOf o Is TabsKC, 24, 0)
                        ' Reflection checks for a Square property, and only a zero width falls
                        ' back to it.
                        If intW = 0 AndAlso o.GetType.GetProperty("Square") IsNot Nothing Then intW = o.Square
                        ' The bounds are inclusive on all four sides.
                        If If(TypeOf o Is LabelKC, o.DrawnBox.Contains(e.X, e.Y), e.X >= intL AndAlso e.X <= intL + intW AndAlso e.Y >= o.Top AndAlso e.Y <= o.Top + o.Height) Then objHit = o
                    End If
                Next
            Next
            ' A miss leaves objActiveControl as Nothing, which turns off slider dragging in
            ' MouseMove.
            objActiveControl = objHit
            ' With label editing on, the flag goes to the handlers below, except for clicks on
            ' that checkbox itself.
            Dim blnEditLabel As Boolean = chkEnableLabelEdit.Checked AndAlso objHit IsNot chkEnableLabelEdit

            ' Select Case True takes the first matching branch. ButtonImgKC and any unlisted hit
            ' type run FormControls_MouseUp, and a miss runs no handler.
            Select Case True
                Case TypeOf objHit Is ButtonImgKC
                    ButtonImgKC_MouseUp(objHit)
                    FormControls_MouseUp()
                Case TypeOf objHit Is TextBoxKC
                    TextBoxKC_MouseUp(objHit)
                Case TypeOf objHit Is LabelKC
                    If blnEditLabel Then LabelKC_MouseUP(objHit)
                Case TypeOf objHit Is SideButtonKC
                    SideButtonKC_MouseUp(objHit, blnEditLabel)
                Case TypeOf objHit Is ButtonTxtKC
                    ButtonTxtKC_MouseUp(objHit, blnEditLabel)
                Case TypeOf objHit Is RadioButtonKC
                    RadioButtonKC_MouseUp(objHit, e)
                Case TypeOf objHit Is PictureIndexerKC
                    PictureIndexerKC_MouseUp(objHit, e)
                Case TypeOf objHit Is NumericUpDownBoxKC
                    NumericUpDownBoxKC_MouseUp(objHit, e)
                Case TypeOf objHit Is CheckBoxKC
                    CheckBoxKC_MouseUp(objHit, blnEditLabel)
                Case TypeOf objHit Is TabsKC
                    TabsKC_TabChanged(objHit, blnEditLabel, e)
                Case TypeOf objHit Is SliderKC
                    SliderKC_MouseUp(objHit, e)
                Case objHit IsNot Nothing
                    FormControls_MouseUp()
            End Select
        End If
        PIX.Refresh()
    End Sub

    Private Sub PIX_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles PIX.MouseDoubleClick
        If MSX > -1 AndAlso MSX < FWID - 100 AndAlso MSY < 16 Then
            If WindowState = FormWindowState.Maximized Then
            Else

            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the hover state the same way PIX_MouseLeave does.
    ''' </summary>
    Private Sub frmMain_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        MouseOverName = ""
        OverRightEdge = False
        MSX = 0
        MSY = 0
        PIX.Refresh()

        ' When PIX is disabled, leaving the form shows a message and then closes the other main
        ' form and this one, whatever button was pressed.
        If PIX.Enabled = False Then
            Dim COS As Short = 1
            Dim result As DialogResult

            result = MessageBox.Show("GearTrax is not registrered and will now close.", "GearTrax", MessageBoxButtons.OK)

            frmGearTrax.Close()
            Me.Close()

            If result = DialogResult.OK Then

            ElseIf result = DialogResult.Cancel Then

            End If
        End If

    End Sub

    Private Sub PIX_MouseLeave(sender As Object, e As EventArgs) Handles PIX.MouseLeave
        ' OverRightEdge is the only edge flag cleared here. The next MouseMove recomputes all of
        ' them.
        MouseOverName = ""
        OverRightEdge = False
        MSX = 0
        MSY = 0
        PIX.Refresh()
    End Sub
    ''' <summary>
    ''' The expanded collection is always reset after mycol, so passing colExpandedCollection resets
    ''' it twice.
    ''' </summary>
    Public Sub ResetValues(mycol As Collection)
        ResetValue(mycol)
        ResetValue(colExpandedCollection)
    End Sub


    Public Sub ReassignComponentsToControlsKC() 'This is called when the Options Form closes or when one is loaded

        ' A control collection that is left out of this list keeps pointing at the design objects
        ' that were current before the load.
        ResetObjectComponent(colControlsSpur)
        ResetObjectComponent(colSpurExpAGMA)
        ResetObjectComponent(colSpurExpAnnotate)
        ResetObjectComponent(colSpurExpPlanet)
        ResetObjectComponent(colSpurExpBacklash)
        ResetObjectComponent(colSpurExpBalance)
        ResetObjectComponent(colSpurExpCAD)
        ResetObjectComponent(colSpurExpCenterDist)
        ResetObjectComponent(colSpurExpContactRatio)
        ResetObjectComponent(colSpurExpCrowning)
        ResetObjectComponent(colSpurExpDIN)
        ResetObjectComponent(colSpurExpHub)
        ResetObjectComponent(colSpurExpHunting)
        ResetObjectComponent(colSpurExpInspect)
        ResetObjectComponent(colSpurExpISO1328)
        ResetObjectComponent(colSpurExpOperating)
        ResetObjectComponent(colSpurExpOptions)
        ResetObjectComponent(colSpurExpPA)
        ResetObjectComponent(colSpurExpProfileMod)
        ResetObjectComponent(colSpurExpSizingBending)
        ResetObjectComponent(colSpurExpSizingFactors)
        ResetObjectComponent(colSpurExpSizingLoading)
        ResetObjectComponent(colSpurExpSizingPitting)
        ResetObjectComponent(colSpurExpTIF)
        ResetObjectComponent(colSpurExpTipRadius)
        ResetObjectComponent(colSpurExpToothThickness)
        ResetObjectComponent(colSpurExpSpaceWidth)
        ResetObjectComponent(colSpurExpTopping)

        ResetObjectComponent(colControlsBevel)
        ResetObjectComponent(colBevelExpAnnotate)
        ResetObjectComponent(colBevelExpCAD)
        ResetObjectComponent(colBevelExpCrowning)
        ResetObjectComponent(colBevelExpHub)
        ResetObjectComponent(colBevelExpHunting)
        ResetObjectComponent(colBevelExpInspect)
        ResetObjectComponent(colBevelExpDIN)

        ResetObjectComponent(colControlsGearBelt)
        ResetObjectComponent(colGearBeltExpAnnotate)
        ResetObjectComponent(colGearBeltExpCAD)
        ResetObjectComponent(colGearBeltExpHub)

        ResetObjectComponent(colControlsSprocket)
        ResetObjectComponent(colSprocketExpAnnotate)
        ResetObjectComponent(colSprocketExpCAD)
        ResetObjectComponent(colSprocketExpHub)

        ResetObjectComponent(colControlsBeltPulleys)
        ResetObjectComponent(colBeltPulleysExpCAD)
        ResetObjectComponent(colBeltPulleysExpAnnotate)
        ResetObjectComponent(colBeltPulleysExpHub)

        ResetObjectComponent(colControlsWormGears)
        ResetObjectComponent(colWormGearsExpAnnotate)
        ResetObjectComponent(colWormGearsExpCAD)
        ResetObjectComponent(colWormGearsExpCrowning)
        ResetObjectComponent(colWormGearsExpHub)
        ResetObjectComponent(colWormGearsExpInspect)
        ResetObjectComponent(colWormGearsExpOptions)

        ResetObjectComponent(colControlsSplines)
        ResetObjectComponent(colSplinesExpAnnotate)
        ResetObjectComponent(colSplinesExpCAD)
        ResetObjectComponent(colSplinesExpChart)
        ResetObjectComponent(colSplinesExpDiameters)
        ResetObjectComponent(colSplinesExpGoNoGo)
        ResetObjectComponent(colSplinesExpOptions)
        ResetObjectComponent(colSplinesExpInternalInspect)
        ResetObjectComponent(colSplinesExpExternalInspect)
        ResetObjectComponent(colSplinesExpWidths)

        ResetObjectComponent(colControlsCycloidal)
        ResetObjectComponent(colCycloidalExpCAD)
        ResetObjectComponent(colCycloidalExpAnnotate)

        ResetObjectComponent(colControlsElliptical)
        ResetObjectComponent(colEllipticalExpCAD)
        ResetObjectComponent(colEllipticalExpAnnotate)

        ResetObjectComponent(colControlsOptions)

    End Sub

    ''' <summary>
    ''' Points the controls of mycol at the current design objects. Opening a file or loading the
    ''' options puts new objects into the module fields (objSpurGear1, objAPSpurGear1, objOptions ...),
    ''' while each control still holds the old one in its Components. An item that no module field
    ''' holds any more is replaced by the field value of the same type (and the same strName where
    ''' several fields share the type).
    ''' </summary>
    Public Sub ResetObjectComponent(mycol As Collection)
        ' The candidates are the public Shared fields of DefaultGTX, Default1 and Module1. They
        ' are rebuilt on every call, so each of the many calls above reads them again.
        Dim colFields As New List(Of System.Reflection.FieldInfo)
        For Each t As Type In New Type() {GetType(DefaultGTX), GetType(Default1), GetType(Module1)}
            colFields.AddRange(t.GetFields(System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static))
        Next
        Dim colCurrent As New List(Of Object)
        For Each f As System.Reflection.FieldInfo In colFields
            Dim o As Object = f.GetValue(Nothing)
            ' Only non-null reference values other than strings are kept, since only those can be
            ' matched as design objects.
            If o IsNot Nothing AndAlso Not f.FieldType.IsValueType AndAlso f.FieldType IsNot GetType(String) Then colCurrent.Add(o)
        Next

        ' Items that are not BasicInherit, or whose Components is Nothing, are left untouched.
        For Each myKey As Object In mycol
            If TypeOf myKey Is BasicInherit AndAlso CType(myKey, BasicInherit).Components IsNot Nothing Then
                Dim colNew As New Collection
                For Each objOld As Object In CType(myKey, BasicInherit).Components
                    Dim objNew As Object = objOld
                    ' Nothing, and any object that a candidate field still holds, stays as it is.
                    If objOld IsNot Nothing AndAlso Not colCurrent.Contains(objOld) Then
                        ' Types must match exactly, so an object of a derived type is not a
                        ' candidate.
                        Dim colSameType As List(Of Object) = colCurrent.FindAll(Function(o) o.GetType Is objOld.GetType)
                        ' One candidate of that type is taken directly. With none, or with several
                        ' and no strName property or no match, the old object stays. If two
                        ' candidates share the type and only the second has the same strName, the
                        ' second replaces it.
                        If colSameType.Count = 1 Then
                            objNew = colSameType(0)
                        Else
                            Dim pName As System.Reflection.PropertyInfo = objOld.GetType.GetProperty("strName")
                            If pName IsNot Nothing Then
                                Dim strOld As String = pName.GetValue(objOld)
                                For Each o As Object In colSameType
                                    ' The first candidate whose strName equals the old one wins.
                                    If pName.GetValue(o) = strOld Then objNew = o : Exit For
                                Next
                            End If
                        End If
                    End If
                    colNew.Add(objNew)
                Next
                ' The new Collection keeps the old count and order, so controls that index their
                ' components by position still find the same slot.
                CType(myKey, BasicInherit).Components = colNew
            End If
        Next
    End Sub

End Class
