' Handles mouse movement over the graphics picture box: it picks a cursor for the form edges,
' resizes the form while an edge is dragged, and updates the view from the current tool state. The
' view tools are rotate, zoom area, zoom in/out, drive, pan and a right-button measuring line.
' Every drag works on increments. Each step measures from sngMouseDownX/sngMouseDownY and then
' moves that baseline to the current point, so the next event applies only new movement. View
' changes are written into per-component arrays (cI scale, sngZeroX/sngZeroY origin, sngNS/sngEW
' rotation) and shown through picScreen.Refresh.
Option Strict Off
Option Explicit On

Partial Public Class frmGearTrax
	Inherits System.Windows.Forms.Form

	'* Keeps track of which edge is being resized.


#Region "Property Variables"
	'* Scale Markings

	'* Mouse Movement Tracking

    '* If we aren't waiting for the display to finish being refreshed then
#End Region

#Region "GFX Mouse Movement"
    ''' <summary>
    ''' The steps run in a fixed order: cursor, form resize, readout, rotate, then the drawing
    ''' tools. A resize in progress, a zero scale with the readout on, or a missing active component
    ''' or position ends the handler early and skips every later step.
    ''' </summary>
    Private Sub picScreen_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picScreen.MouseMove
        Dim sngPreviousDiameter As Single
        Dim l, t, w, h As Single
        ' These keep the last zoom frame drawn (left, top, width, height) across events, so the
        ' next event can erase it by drawing the same reversible frame again.
        Static sngBitmapTopLeftX, sngBitmapTopLeftY As Single
        Static sngBitmapBottomRightX, sngBitmapBottomRightY As Single
        ' Static, so the part of a rotate step lost to rounding carries into the next event.
        Static sngRotateRestNS, sngRotateRestEW As Single
        Dim picScreenPosition, picScreenMousePosition As Point
        Dim sngComponentOriginX, sngComponentOriginY As Single
        Dim sngLineDistance As Single = Nothing
        Dim strStatusText, strStatusTextCont As String
        Dim objComponent As Object
        Dim myPen As New Pen(Color.Black, 1)

        ' With no assembly positions the cursor falls back to an arrow, though the edge logic
        ' below may still override it when the graphics are not tethered.
        If objAssemblyGearTeq.colAssyPositions.Count = 0 Then
            picScreen.Cursor = System.Windows.Forms.Cursors.Arrow
        End If

        ' intComponent indexes the per-component view arrays. Tab index 9 has no slot of its own,
        ' so the previously selected tab's view is used.
        Dim intComponent As Short = tabGearTraxSelectedIndex
        If intComponent = 9 Then
            intComponent = tabGearTraxLastSelectedIndex
        End If

        If picScreen.Cursor = System.Windows.Forms.Cursors.No Then
            picScreen.Cursor = System.Windows.Forms.Cursors.Cross
        End If

        'Finds out if mouse is over an edge. If so, changes the mouse pointer
        'to resize and moving the edge will resize the picScreen
        If Not objOptions.Tether_Graphics_Form Then
            ' Corner tests come before single edges because at a corner two flags are true at
            ' once. Away from every edge, the top 50 pixels get an arrow and the rest a crosshair.
            If OverLeftEdgeGFX AndAlso OverBottomEdgeGFX Then
                picScreen.Cursor = System.Windows.Forms.Cursors.SizeNESW
            ElseIf OverRightEdgeGFX AndAlso OverBottomEdgeGFX Then
                picScreen.Cursor = System.Windows.Forms.Cursors.SizeNWSE
            ElseIf OverLeftEdgeGFX Then
                picScreen.Cursor = System.Windows.Forms.Cursors.SizeWE
            ElseIf OverRightEdgeGFX Then
                picScreen.Cursor = System.Windows.Forms.Cursors.SizeWE
            ElseIf OverBottomEdgeGFX Then
                picScreen.Cursor = System.Windows.Forms.Cursors.SizeNS
            Else
                If eventArgs.Y > 50 Then
                    picScreen.Cursor = System.Windows.Forms.Cursors.Cross
                Else
                    picScreen.Cursor = System.Windows.Forms.Cursors.Arrow
                End If
            End If
        End If

        Dim X, Y As Short
        Dim d As Drawing.Size
        'Resizing code
        If Not objOptions.Tether_Graphics_Form Then
            ' Cursor.Position is in screen coordinates, unlike eventArgs, which is relative to
            ' picScreen. The left-edge cases need screen X to place the form.
            X = Cursor.Position.X
            Y = Cursor.Position.Y
            ' ResizeBy names the edge being dragged. Each handled case exits, so no view tool runs
            ' while the form is being resized.
            Select Case ResizeBy
                Case ResizeGTX.SE
                    d = MinimumSize
                    ' Width grows by the pointer's travel since the baseline, and the baseline
                    ' then moves. Example: width 600, baseline X 100, pointer X 110 gives width
                    ' 610 and a new baseline of 110.
                    Width = MyBase.Width + eventArgs.X - sngMouseDownX
                    sngMouseDownX = eventArgs.X
                    Height = MyBase.Height + eventArgs.Y - sngMouseDownY
                    sngMouseDownY = eventArgs.Y
                    Exit Sub
                Case ResizeGTX.SW
                    d = MinimumSize
                    ' Dragging the left edge sets Left to the cursor and the width to RightEdge
                    ' minus it, so the right side stays at RightEdge. Example: RightEdge 900, X
                    ' 300 gives Left 300 and width 600. At or below the minimum width the width is
                    ' clamped and Left is left unchanged.
                    If d.Width < (RightEdge - X) Then
                        MyBase.Width = RightEdge - X
                        Left = X
                        sngMouseDownX = eventArgs.X
                    Else
                        MyBase.Width = d.Width
                    End If
                    Height = MyBase.Height + eventArgs.Y - sngMouseDownY
                    sngMouseDownY = eventArgs.Y
                    Exit Sub
                Case ResizeGTX.E
                    Width = MyBase.Width + eventArgs.X - sngMouseDownX
                    sngMouseDownX = eventArgs.X
                    Exit Sub
                Case ResizeGTX.S
                    Height = MyBase.Height + eventArgs.Y - sngMouseDownY
                    sngMouseDownY = eventArgs.Y
                    Exit Sub
                Case ResizeGTX.W
                    d = MinimumSize
                    If d.Width < (RightEdge - X) Then
                        Left = X
                        MyBase.Width = RightEdge - X
                        sngMouseDownX = eventArgs.X
                    Else
                        MyBase.Width = d.Width
                    End If
                    Exit Sub
                ' Top-side resize states are accepted but change nothing.
                Case ResizeGTX.N
                    Exit Sub
                Case ResizeGTX.NE
                    Exit Sub
                Case ResizeGTX.NW
                    Exit Sub
            End Select
            ' The edge flags are set only when no resize is active, using an 8-pixel band against
            ' the form's Width and Height. They decide the cursor on the next event.
            If eventArgs.X < 8 Then OverLeftEdgeGFX = True Else OverLeftEdgeGFX = False
            If eventArgs.X > Width - 8 Then OverRightEdgeGFX = True Else OverRightEdgeGFX = False
            If eventArgs.Y > Height - 8 Then OverBottomEdgeGFX = True Else OverBottomEdgeGFX = False
            If blnLMouseDown Then
                If OverRightEdgeGFX And OverBottomEdgeGFX Then
                ElseIf OverLeftEdgeGFX And OverBottomEdgeGFX Then
                ElseIf OverRightEdgeGFX Then
                ElseIf OverBottomEdgeGFX Then
                ElseIf OverLeftEdgeGFX Then
                ElseIf OverTopEdgeGFX Then
                End If
            End If
        End If

        'Tracks the mouse movement.
        MSX2 = eventArgs.X
        MSY2 = eventArgs.Y

        If Not blnRMouseDown Then
            If objOptions.Show_XY_Readout Then
                objComponent = objActiveComponent
                ' This guard prevents division by zero in the conversion below. Because it exits
                ' the whole handler, rotate, pan and zoom are also skipped while the readout is on
                ' and a scale is zero.
                If sngX = 0 Or sngY = 0 Or cI(intComponent) = 0 Then Exit Sub

                If objActivePosition Is Nothing Then Exit Sub
                ' Converts the pointer to component units relative to the active position:
                ' subtract the screen origin and the position's scaled offset, then divide by the
                ' scale. Example: X 250, zero 50, dblX 1, sngX 100, cI 1 gives (250-50-100)/100 =
                ' 1.
                sngComponentOriginX = (eventArgs.X - sngZeroX(intComponent) - (objActivePosition.dblX * sngX * cI(intComponent))) / (sngX * cI(intComponent))
                sngComponentOriginY = (eventArgs.Y - sngZeroY(intComponent) - (objActivePosition.dblY * sngY * cI(intComponent))) / (sngY * cI(intComponent))
                sngLineDistance = Math.Sqrt((sngComponentOriginX ^ 2) + (sngComponentOriginY ^ 2))

                ' Y is negated because screen Y grows downward. r is the distance from the
                ' position and d is twice that. INCH converts to display units.
                strStatusText = "x:" & Format(sngComponentOriginX * objComponent.INCH, objComponent.strDecimals) & _
                               "  y:" & Format(-sngComponentOriginY * objComponent.INCH, objComponent.strDecimals) & _
                               "  r:" & Format(sngLineDistance * objComponent.INCH, objComponent.strDecimals) & _
                               "  d:" & Format(sngLineDistance * objComponent.INCH * 2, objComponent.strDecimals)

                strStatusTextCont = ""

                Call DrawStatusText(strStatusText)

            End If
        End If

        '* If the form was shifted then
        If tlsRotateTheViewCheckState = System.Windows.Forms.CheckState.Checked And blnLMouseDown Or blnMMouseDown And tlsPanCheckState <> System.Windows.Forms.CheckState.Checked Then

            ' And binds tighter than Or, so this step runs for a left drag with rotate checked, or
            ' for a middle drag when pan is not checked. Rotation is rounded to whole units and
            ' the remainder is carried forward. Example: Mouse_Drag_Speed 4, 5 pixels upward, NS
            ' 10: 11.25 becomes 11 and 0.25 is kept for the next event.
            sngNS(intComponent) = sngNS(intComponent) + sngRotateRestNS + (sngMouseDownY - eventArgs.Y) / objOptions.Mouse_Drag_Speed
            sngEW(intComponent) = sngEW(intComponent) + sngRotateRestEW - (sngMouseDownX - eventArgs.X) / objOptions.Mouse_Drag_Speed
            sngRotateRestNS = sngNS(intComponent) - CSng(System.Math.Round(sngNS(intComponent), 0))
            sngRotateRestEW = sngEW(intComponent) - CSng(System.Math.Round(sngEW(intComponent), 0))
            sngNS(intComponent) = CSng(System.Math.Round(sngNS(intComponent), 0))
            sngEW(intComponent) = CSng(System.Math.Round(sngEW(intComponent), 0))

            sngMouseDownX = eventArgs.X
            sngMouseDownY = eventArgs.Y

            ' While blnWaitForRefresh is set, the new angles are stored but not drawn yet.
            If picScreen IsNot Nothing Then If Not blnWaitForRefresh Then picScreen.Refresh()

        End If

        ' Both branches use objActiveComponent, but the inactive branch exits first if there is
        ' none.
        If ComponentActive() = ComponentActiveType.ComponentActive Then
            objComponent = objActiveComponent
        Else
            If objActiveComponent Is Nothing Then Exit Sub
            objComponent = objActiveComponent
        End If

        ' The Graphics draws straight onto picScreen for the overlays below and is disposed by
        ' Using.
        Using g As Graphics = picScreen.CreateGraphics()

            ' A right drag measures a line. Refresh clears the previous overlay, then the text and
            ' line are drawn for the current point.
            If blnRMouseDown Then
                If picScreen IsNot Nothing Then picScreen.Refresh()
                With objComponent
                    If sngX = 0 Or sngY = 0 Or cI(intComponent) = 0 Then Exit Sub
                    ' The baseline is not moved in this branch, so X, Y and Length stay measured
                    ' from the press point rather than accumulating.
                    sngComponentOriginX = (eventArgs.X - sngMouseDownX) / (sngX * cI(intComponent))
                    sngComponentOriginY = (eventArgs.Y - sngMouseDownY) / (sngY * cI(intComponent))

                    sngLineDistance = Math.Sqrt((sngComponentOriginX ^ 2) + (sngComponentOriginY ^ 2))
                    ' Negating both Y values turns screen coordinates into an upward-positive
                    ' frame for the angle.
                    Dim dblLineAngle As Double = CalculateLineAngle(m_pntMouseDown.X, 0 - m_pntMouseDown.Y, Control.MousePosition.X, 0 - Control.MousePosition.Y)

                    strStatusText = " X:" & Format(sngComponentOriginX * .INCH, .strDecimals) & .LengthUnits & " Y:" & Format(-sngComponentOriginY * .INCH, .strDecimals) & .LengthUnits
                    strStatusTextCont = " Length:" & Format(sngLineDistance * .INCH, .strDecimals) & .LengthUnits & " Angle:" & Format(dblLineAngle, "0.000")

                End With 'objComponent 
                Using _solidBrush As New SolidBrush(Me.ForeColor)
                    Using _font As New Font("Lucida Console", 9, FontStyle.Bold)
                        Using _stringFormat As New StringFormat()
                            ' The status line is drawn 20 pixels in from the left and 20 up from
                            ' the bottom of picScreen.
                            g.DrawString(strStatusText + "   " + strStatusTextCont, _font, _solidBrush, 20, picScreen.Height - 20, _stringFormat)
                        End Using
                    End Using
                End Using
                ' The reversible line uses screen coordinates from the press point to the pointer
                ' and is drawn after the refresh.
                ControlPaint.DrawReversibleLine(m_pntMouseDown, MousePosition, Color.Green)
                g.Dispose()
                myPen.Dispose()
                Exit Sub
            End If

            Dim objAssemblyPosition

            If objAssemblyGearTeq.colAssyPositions.Count = 0 Then Exit Sub
            ' The drive tool adjusts the first item of the 1-based positions collection.
            objAssemblyPosition = objAssemblyGearTeq.colAssyPositions.Item(1)
            If objAssemblyPosition Is Nothing Then Exit Sub

            ' The zoom area is a rubber-band rectangle in screen coordinates. It is normalised so
            ' width and height are never negative. Example: press at (300,200), pointer at
            ' (250,260) gives left 250, width 50, top 200, height 60.
            If tlsZoomAreaCheckState = System.Windows.Forms.CheckState.Checked Then 'Zoom area
                Dim b, r As Integer
                b = MousePosition.X
                r = MousePosition.Y
                Dim sngCornerX, sngCornerY As Integer
                sngCornerX = m_pntMouseDown.X
                sngCornerY = m_pntMouseDown.Y

                If blnLMouseDown Then 'left mouse down
                    If sngCornerX > b Then
                        l = b
                        w = sngCornerX - b
                    Else
                        l = sngCornerX
                        w = (-sngCornerX) + b
                    End If
                    If sngCornerY > r Then
                        t = r
                        h = sngCornerY - r
                    Else
                        t = sngCornerY
                        h = (-sngCornerY) + r
                    End If

                    picScreenPosition = MousePosition
                    picScreenMousePosition = picScreenPosition

                    ' Redrawing the previous reversible frame erases it, so only the newest frame
                    ' stays visible.
                    If blnZoomBox Then
                        Dim FirstRect As Rectangle = New Rectangle(CInt(sngBitmapTopLeftX), CInt(sngBitmapTopLeftY), CInt(sngBitmapBottomRightX), CInt(sngBitmapBottomRightY))
                        ControlPaint.DrawReversibleFrame(FirstRect, Color.Gray, FrameStyle.Thick)
                    End If
                    Dim r1 As Rectangle = New Rectangle(CInt(l), CInt(t), CInt(w), CInt(h))

                    ControlPaint.DrawReversibleFrame(r1, Color.Gray, FrameStyle.Thick)
                    sngBitmapTopLeftX = l
                    sngBitmapTopLeftY = t
                    sngBitmapBottomRightX = w
                    sngBitmapBottomRightY = h
                    blnZoomBox = True

                End If 'left mouse button done
            End If 'done zoom area
            ' The scale is multiplied by the ratio of the press point's distance to the current
            ' point's distance from the active position, so moving away zooms out. Example:
            ' distance 100 then 125 multiplies cI by 0.8. The result is clamped to 0.001 through
            ' 1000.
            If tlsZoomInOutCheckState = System.Windows.Forms.CheckState.Checked And blnLMouseDown Then 'If zooming in then
                sngPreviousDiameter = cI(intComponent)
                l = CSng(Math.Sqrt(((-objActivePosition.dblX + sngMouseDownX) ^ 2) + ((-objActivePosition.dblY + sngMouseDownY) ^ 2)))
                w = CSng(Math.Sqrt(((-objActivePosition.dblX + eventArgs.X) ^ 2) + ((-objActivePosition.dblY + eventArgs.Y) ^ 2)))
                cI(intComponent) *= (l / w) * 1
                If cI(intComponent) < 0.001 Then cI(intComponent) = 0.001
                If cI(intComponent) > 1000 Then cI(intComponent) = 1000
                ' The origin is rescaled about the picture centre so the centre stays fixed.
                ' Example: height 400, zeroY 100, ratio 0.8 gives 200 - 100*0.8 = 120.
                sngZeroY(intComponent) = CSng((picScreen.Height / 2) - (((picScreen.Height / 2) - sngZeroY(intComponent)) * (cI(intComponent) / sngPreviousDiameter)))
                sngZeroX(intComponent) = CSng((picScreen.Width / 2) - (((picScreen.Width / 2) - sngZeroX(intComponent)) * (cI(intComponent) / sngPreviousDiameter)))
                sngMouseDownX = eventArgs.X
                sngMouseDownY = eventArgs.Y
                If picScreen IsNot Nothing Then picScreen.Refresh()

            ElseIf blnLMouseDown Then

            End If

            ' Movement left plus movement up, divided by 800 and by the scale, is taken off the
            ' mate compensation angle, so a higher zoom turns less per pixel. Example: 20 left and
            ' 20 up at cI 1 subtracts 0.05.
            If tlsDriveCheckState = System.Windows.Forms.CheckState.Checked And blnLMouseDown Then

                Dim sngAngleToZoom As Single = (sngMouseDownX - eventArgs.X + sngMouseDownY - eventArgs.Y) / 800 / cI(intComponent)
                objAssemblyPosition.sngMateCompensateAngle -= sngAngleToZoom

                sngMouseDownX = eventArgs.X
                sngMouseDownY = eventArgs.Y

                If picScreen IsNot Nothing Then If Not blnWaitForRefresh Then picScreen.Refresh()

            End If

            ' By And/Or precedence, a left drag pans whenever zoom area is unchecked, in addition
            ' to any left or middle drag with pan checked. The origin shifts by the pointer's
            ' travel since the baseline.
            If tlsPanCheckState = System.Windows.Forms.CheckState.Checked And (blnLMouseDown Or blnMMouseDown) Or (blnLMouseDown And tlsZoomAreaCheckState = System.Windows.Forms.CheckState.Unchecked) Then
                'Move screen
                sngZeroX(intComponent) = sngZeroX(intComponent) - sngMouseDownX + eventArgs.X
                sngZeroY(intComponent) = sngZeroY(intComponent) - sngMouseDownY + eventArgs.Y

                sngMouseDownX = eventArgs.X
                sngMouseDownY = eventArgs.Y

                If picScreen IsNot Nothing Then If Not blnWaitForRefresh Then picScreen.Refresh()

            End If

            ' The readout is computed again here so it reflects any pan or zoom applied in this
            ' event.
            If Not blnRMouseDown Then
                If objOptions.Show_XY_Readout Then
                    objComponent = objActiveComponent
                    If sngX = 0 Or sngY = 0 Or cI(intComponent) = 0 Then Exit Sub

                    If objActivePosition Is Nothing Then Exit Sub
                    sngComponentOriginX = (eventArgs.X - sngZeroX(intComponent) - (objActivePosition.dblX * sngX * cI(intComponent))) / (sngX * cI(intComponent))
                    sngComponentOriginY = (eventArgs.Y - sngZeroY(intComponent) - (objActivePosition.dblY * sngY * cI(intComponent))) / (sngY * cI(intComponent))
                    sngLineDistance = Math.Sqrt((sngComponentOriginX ^ 2) + (sngComponentOriginY ^ 2))

                    strStatusText = "x:" & Format(sngComponentOriginX * objComponent.INCH, objComponent.strDecimals) & _
                                   "  y:" & Format(-sngComponentOriginY * objComponent.INCH, objComponent.strDecimals) & _
                                   "  r:" & Format(sngLineDistance * objComponent.INCH, objComponent.strDecimals) & _
                                   "  d:" & Format(sngLineDistance * objComponent.INCH * 2, objComponent.strDecimals)

                    strStatusTextCont = ""

                    Call DrawStatusText(strStatusText)
                End If
            End If
            g.Dispose()
            ' Clears the picture box tooltip on every pass that reaches this point.
            ToolTip1.SetToolTip(picScreen, "")
        End Using
    End Sub

#End Region

End Class
