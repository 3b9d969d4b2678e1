' Advances the assembly animation by one step and redraws it, and handles clicks, double-clicks
' and mouse-down on the picScreen drawing surface. VCRIndex turns the animation speed setting into
' a signed divisor and adds an angle step to a sngMateCompensateAngle. It steps the first assembly
' position, or the planet carrier, sun or ring picked by the planet mode, then lets
' SetPlanetaryAPs move the rest of a planet set. Mouse-down records the press point and button,
' picks a resize direction and cursor from the Over...EdgeGFX flags, and sets the smoothing flag
' for the zoom, rotate and pan tools.
Option Strict Off
Option Explicit On
Imports System.text

Partial Public Class frmGearTrax
	Inherits System.Windows.Forms.Form

#Region "Private Variables"

#End Region

#Region "VCRIndex"


    ''The calling procedure (UIVCRIndex) calls this procedure
    ''on a Timer when the machine auto-cycles.
    Private Sub VCRIndex(ByVal Forward As Boolean)
        ' Holds the signed step divisor: a larger speed setting gives a smaller angle step per
        ' call.
        Dim lngSpeed As Short
        Dim objGear As Object

        ' With no positions there is nothing to step, and the Item(1) below would have no element
        ' to read.
        If objAssemblyGearTeq.colAssyPositions.Count = 0 Then Exit Sub

        ' Inside this block, sngMateCompensateAngle means the first position's angle, except
        ' inside the nested With blocks, where it means the carrier's, sun's or ring's.
        With CType(objAssemblyGearTeq.colAssyPositions.Item(1), AssyPosition)

            ' The speed setting's hash code becomes the divisor, so a setting of 0 needs the guard
            ' below to avoid dividing by zero.
            lngSpeed = objOptions.Animation_Speed.GetHashCode

            'if the speed setting is (x)0 then set the increment to (x)1
            If lngSpeed = 0 Then lngSpeed = 1

            ' Forward negates the divisor, so forward steps lower the angle in the += branches and
            ' raise it in the -= branches.
            If Forward = True Then lngSpeed = -lngSpeed

            ' A first component that is a Spur or PlanetCarrier takes the planetary path; any
            ' other kind takes the one-tooth step in the Else branch.
            If TypeOf .objComponent Is Spur Or TypeOf .objComponent Is PlanetCarrier Then

                Select Case objAssemblyGearTeq.Mode_Planet

                    Case Options.PlanetMode.Figure_1
                        With objAssemblyGearTeq.apPlanet_Carrier
                            Dim objPlanetCarrier As PlanetCarrier = .objComponent
                            ' Example: 20 carrier teeth, speed 2, Forward: 360/20 = 18, 18/-2 =
                            ' -9, then -9*RPD*4 = -36*RPD per call.
                            .sngMateCompensateAngle += (360 / objPlanetCarrier.intNumberOfTeeth / lngSpeed * RPD) * 4

                        End With

                    Case Options.PlanetMode.Figure_2
                        With objAssemblyGearTeq.apPlanet_Carrier
                            Dim objPlanetCarrier As PlanetCarrier = .objComponent
                            .sngMateCompensateAngle += (360 / objPlanetCarrier.intNumberOfTeeth / lngSpeed * RPD) * 4

                        End With


                    Case Options.PlanetMode.Figure_5
                        With objAssemblyGearTeq.apPlanet_Carrier
                            Dim objPlanetCarrier As PlanetCarrier = .objComponent
                            'mod arm requires always 10 this is not determined by numbers of gear teeth its just artistic preference with overlap during decel
                            .sngMateCompensateAngle += (10 / lngSpeed * RPD)
                        End With


                    Case Options.PlanetMode.Figure_6
                        With objAssemblyGearTeq.apPlanet_Carrier
                            Dim objPlanetCarrier As PlanetCarrier = .objComponent

                            .sngMateCompensateAngle += (20 / lngSpeed * RPD)

                        End With

                    Case Options.PlanetMode.Figure_7
                        With objAssemblyGearTeq.apSun
                            Dim objSun As Spur = .objComponent

                            ' This mode turns the sun and subtracts, so the same speed and
                            ' direction turn it the opposite way to the += modes.
                            .sngMateCompensateAngle -= (40 / lngSpeed * RPD)

                        End With

                    Case Options.PlanetMode.Figure_8
                        With objAssemblyGearTeq.apRing
                            Dim objRing As Spur = .objComponent

                            .sngMateCompensateAngle += (20 / lngSpeed * RPD)

                        End With


                    Case Options.PlanetMode.Figure_9
                        With objAssemblyGearTeq.apPlanet_Carrier
                            Dim objPlanetCarrier As PlanetCarrier = .objComponent

                            .sngMateCompensateAngle += (20 / lngSpeed * RPD)

                        End With


                    Case Options.PlanetMode.Figure_10
                        With objAssemblyGearTeq.apSun
                            Dim objSun As Spur = .objComponent
                            .sngMateCompensateAngle -= (20 / lngSpeed * RPD)

                        End With

                    Case Options.PlanetMode.Figure_11
                        With objAssemblyGearTeq.apRing
                            Dim objSun As Spur = .objComponent
                            ' This mode uses the ring like Figure_8 but subtracts, so it turns the
                            ' opposite way.
                            .sngMateCompensateAngle -= (20 / lngSpeed * RPD)

                        End With

                    Case Options.PlanetMode.Figure_12
                        With objAssemblyGearTeq.apPlanet_Carrier
                            Dim objPlanetCarrier As PlanetCarrier = .objComponent
                            .sngMateCompensateAngle += (360 / objPlanetCarrier.intNumberOfTeeth / lngSpeed * RPD) * 4

                        End With


                    Case Options.PlanetMode.Figure_30
                        With objAssemblyGearTeq.apPlanet_Carrier
                            Dim objPlanetCarrier As PlanetCarrier = .objComponent
                            'mod sun requires always 10 this is not determined by numbers of gear teeth its just artistic preference with overlap during decel
                            .sngMateCompensateAngle += (10 / lngSpeed * RPD) * 4

                        End With

                    Case Else
                        ' For any other planet mode, the step uses 100 over the first gear's tooth
                        ' count and goes to the first position rather than the carrier. objGear is
                        ' an Object, so intNumberOfTeeth is found only at run time.
                        objGear = colGears.Item(1)
                        .sngMateCompensateAngle += (((100 / objGear.intNumberOfTeeth) / lngSpeed) * RPD)
                End Select
                ' The other members of a planet set follow the stepped carrier, sun or ring.
                objAssemblyGearTeq.SetPlanetaryAPs()
            Else
                objGear = colGears.Item(1)
                ' One tooth pitch is split over the speed value. Example: 30 teeth, speed 3:
                ' 360/30 = 12, 12/3 = 4, so 4*RPD per call and one tooth every three calls.
                .sngMateCompensateAngle += (((360 / objGear.intNumberOfTeeth) / lngSpeed) * RPD)
            End If
        End With

        If picScreen IsNot Nothing Then
			' Refresh repaints at once so each timer tick shows the new angle.
			picScreen.Refresh()
		End If
	End Sub

#End Region

#Region "picScreen"

#Region "Click"


    Private Sub picScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picScreen.Click

        ' When the graphics form is tethered, a click drops both forms out of always-on-top so
        ' other windows can come in front.
        If objOptions.Tether_Graphics_Form Then
            Form1.TopMost = False
            Me.TopMost = False
        End If

    End Sub

#End Region

#Region "DoubleClick"


    Private Sub picScreen_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picScreen.DoubleClick
        ' Recalculates everything first so the redraw shows current values.
        RecalculateALL()
        If picScreen IsNot Nothing Then picScreen.Refresh()
    End Sub

#End Region

#Region "MouseDown"

    Private Sub picScreen_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picScreen.MouseDown
        'Step 1
        sngMouseDownX = e.X
        sngMouseDownY = e.Y
        ' All three button flags are cleared so only the button pressed now stays set.
        blnMMouseDown = False
        blnRMouseDown = False
        blnLMouseDown = False

        If e.Button = System.Windows.Forms.MouseButtons.Middle Then
            blnMMouseDown = True
        ElseIf e.Button = System.Windows.Forms.MouseButtons.Right Then
            blnRMouseDown = True
        ElseIf e.Button = System.Windows.Forms.MouseButtons.Left Then
            'Get the positions of the Right & Bottom Edge of the picScreen PictureBox
            RightEdge = System.Windows.Forms.Cursor.Position.X + Me.Width
            BottomEdge = System.Windows.Forms.Cursor.Position.Y + Me.Height
            blnLMouseDown = True

            ' SizeAll is the default cursor for a left press; the edge checks below replace it.
            picScreen.Cursor = System.Windows.Forms.Cursors.SizeAll
        End If

        If blnLMouseDown Then

            ' Corners are tested before single edges so a press on two edges picks the diagonal
            ' resize. Each Exit Sub leaves m_pntMouseDown and blnMouseDownSmoothing at their old
            ' values.
            If (OverTopEdgeGFX = True) And (OverRightEdgeGFX = True) Then
                ResizeBy = ResizeGTX.NE
                picScreen.Cursor = System.Windows.Forms.Cursors.SizeNESW
                Exit Sub

            ElseIf (OverRightEdgeGFX = True) And (OverBottomEdgeGFX = True) Then
                ResizeBy = ResizeGTX.SE
                picScreen.Cursor = System.Windows.Forms.Cursors.SizeNWSE
                Exit Sub

            ElseIf (OverBottomEdgeGFX = True) And (OverLeftEdgeGFX = True) Then
                ResizeBy = ResizeGTX.SW
                picScreen.Cursor = System.Windows.Forms.Cursors.SizeNESW
                Exit Sub

            ElseIf (OverLeftEdgeGFX = True) And (OverTopEdgeGFX = True) Then
                ResizeBy = ResizeGTX.NW
                picScreen.Cursor = System.Windows.Forms.Cursors.SizeNWSE
                Exit Sub

            ElseIf (OverTopEdgeGFX = True) Then
                ResizeBy = ResizeGTX.N
                picScreen.Cursor = System.Windows.Forms.Cursors.SizeNS
                Exit Sub

            ElseIf (OverRightEdgeGFX = True) Then
                ResizeBy = ResizeGTX.E
                picScreen.Cursor = System.Windows.Forms.Cursors.SizeWE
                Exit Sub

            ElseIf (OverBottomEdgeGFX = True) Then
                ResizeBy = ResizeGTX.S
                picScreen.Cursor = System.Windows.Forms.Cursors.SizeNS
                Exit Sub

            ElseIf (OverLeftEdgeGFX = True) Then
                ResizeBy = ResizeGTX.W
                picScreen.Cursor = System.Windows.Forms.Cursors.SizeWE
                Exit Sub
            Else
                ' Away from every edge, no resize is done and the SizeAll cursor set above goes
                ' back to the arrow.
                ResizeBy = ResizeGTX.Nope
                picScreen.Cursor = System.Windows.Forms.Cursors.Arrow
            End If
        Else
            ResizeBy = ResizeGTX.Nope
            picScreen.Cursor = System.Windows.Forms.Cursors.Arrow
        End If

        ' Only presses that aren't over an edge reach this line.
        Form1.TopMost = False

        'Calculate the position of the Mouse on the screen
        Dim _pntMouseDown As New Point
        _pntMouseDown.X = sngMouseDownX + Me.Left
        ' This offset moves the press point from picScreen into the form's frame. Example: form
        ' height 600, picScreen 540, top padding 10 gives 50.
        Dim _yOffset As Short = (Me.Height - picScreen.Height) - Me.Padding.Top
        _pntMouseDown.Y = sngMouseDownY + Me.Top + _yOffset
        m_pntMouseDown = _pntMouseDown

        ' Smoothing is on only for a left press while the zoom, rotate or pan tool is checked.
        If blnLMouseDown And (tlsZoomInOutCheckState = CheckState.Checked Or tlsRotateTheViewCheckState = CheckState.Checked Or tlsPanCheckState = CheckState.Checked) Then
            blnMouseDownSmoothing = True
        Else
            blnMouseDownSmoothing = False
        End If
    End Sub

#End Region 'MouseDown

#End Region 'picScreen

End Class
