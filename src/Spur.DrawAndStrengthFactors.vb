' Draws one gear onto a Graphics surface and holds the gear's strength-rating factors and its
' standard-dependent tooth coefficients. DrawSpur gets a flat X,Y outline from myDB and scales it
' into points. It then picks an external, internal, face or rack tooth drawer, and layers on
' reference circles, planet circles, shaft cylinder, hub, over-pin markers and line of action.
' Each strength factor is a pair: a Double property with a range guard, and a String property. The
' String property parses text with ExtractSimpleValue, sets IsDirty on change and writes through
' the guarded Double. Gear_Standard and the coefficient setters do nothing while blnLocked is set.
Imports System.ComponentModel

Partial Public Class Spur
    Inherits Materials
#Region "Data - HASP LOCK - Local"

#End Region

    ''' <summary>
    ''' Draw method for the Spur class, handles all rendering for all forms (View, Detail or Section)
    ''' </summary>
    ''' <param name="C"></param>
    ''' <param name="myAP"></param>
    ''' <param name="G"></param>
    ''' <param name="penSL"></param>
    ''' <param name="sngEW"></param>
    ''' <param name="sngNS"></param>
    ''' <param name="Rotation"></param>
    ''' <param name="Scale"></param>
    ''' <remarks></remarks>
    Public Sub DrawSpur(ByVal C As Spur, ByVal myAP As AssyPosition, ByVal G As Graphics, ByVal penSL As Pen, _
                        ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        Dim intDrawCount As Short
        ' The intensity setting's GetHashCode supplies the alpha channel, so that value must fall
        ' in 0–255 or Color.FromArgb throws. A width of 1/G.DpiX is one dot of the surface's
        ' horizontal resolution when the graphics unit is inches.
        Dim penPitchLine = New Pen(Color.FromArgb(objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode,
                                                objOptions.Style.Color_Pitch_Line), 1 / G.DpiX)
#Disable Warning IDE0017 ' Simplify object initialization
        ' Pitch, major, minor and base lines each take a different shared dash array (sngArray2,
        ' sngArray5, sngArray6, sngArray3), so overlapping circles stay distinguishable.
        penPitchLine.DashPattern = frmGearTrax.sngArray2
#Enable Warning IDE0017 ' Simplify object initialization

        ' Created black but recolored gray just before the major-circle call, which is its only
        ' use.
        Dim penCircleLine = New Pen(Color.Black, 1 / G.DpiX)
#Disable Warning IDE0017 ' Simplify object initialization
        penCircleLine.DashPattern = frmGearTrax.sngArray5
#Enable Warning IDE0017 ' Simplify object initialization

        Dim penMinorLine = New Pen(Color.Black, 1 / G.DpiX)
#Disable Warning IDE0017 ' Simplify object initialization
        penMinorLine.DashPattern = frmGearTrax.sngArray6
#Enable Warning IDE0017 ' Simplify object initialization

        ' Same alpha rule as the pitch pen: the base-line intensity's GetHashCode must be 0–255.
        Dim penBaseLine = New Pen(Color.FromArgb(objOptions.Style.Color_Base_Line_Intensity.GetHashCode, objOptions.Style.Color_Base_Line), 1 / G.DpiX)
#Disable Warning IDE0017 ' Simplify object initialization
        penBaseLine.DashPattern = frmGearTrax.sngArray3
#Enable Warning IDE0017 ' Simplify object initialization

        ' The red pen is used only for the over-pin ellipse and its center mark.
        Dim penCircleLine_Highlighted = New Pen(Color.Red, 1 / G.DpiX)

        ' The parent position is only forwarded to the spline, face and rack drawers; nothing here
        ' reads it.
        Dim tmpAP = myAP.objParentAssyPosition
        Dim sngX As Single = myAP.dblX
        ' Y is negated so that positive assembly Y is drawn upward on a GDI+ surface, whose Y axis
        ' grows downward.
        Dim sngY As Single = -myAP.dblY
        Dim sngZ As Single = myAP.dblZ

        Dim sngCenterX As Single
        Dim sngCenterY As Single
        Dim sngOffset As Single
        ' The line-of-action endpoints start at zero and are handed to DrawLineOfAction at the end
        ' of the visible branch.
        Dim sngLineX1 As Single
        Dim sngLineY1 As Single
        Dim sngLineX2 As Single
        Dim sngLineY2 As Single
        Dim dblCenterDistance2 As Double
        Dim dblCenterDistance3 As Double
        ' The planet locals stay Nothing unless Figure_5 planet mode assigns them, and every
        ' planet drawing step tests them first.
        Dim spurPlanet2 As Spur = Nothing
        Dim spurPlanet3 As Spur = Nothing
        Dim apPlanet2 As AssyPosition = Nothing
        Dim apPlanet3 As AssyPosition = Nothing

        ' An invisible gear skips all drawing, including line of action. The pens are still
        ' disposed because disposal sits after this If.
        If C.blnVisible Then
            ' Starts as an empty array (upper bound -1) and is filled by AddPoint from the outline
            ' coordinates.
            Dim pntArray(-1) As PointF

            ' Local counter, so it restarts at zero on every call and reaches at most 1.
            intDrawCount = intDrawCount + 1
            'draw spur old style

            Dim dblPoints As Double() = C.myDB(C.Material_Condition, False, True)
            'Recalculate to get DB to go below 9 - It must be loaded into my DB EVERY time
            If dblPoints.Count < 10 Then
                ' Fewer than 10 values means fewer than five X,Y pairs, so the gear is flagged for
                ' recalculation and myDB is asked again. The second result is used even if it is
                ' still short.
                C.Recalculate = True
                dblPoints = C.myDB(C.Material_Condition, False, True)
            End If

            'calcuate the points of the tooth form 
            If C.External_Internal_Rack <> ExternalInternalRack.Rack Then
                ' Even indices are X and odd indices are Y, so the array must have even length.
                ' Racks skip this and reach their drawer with pntArray still empty.
                For i = 0 To dblPoints.Length - 1 Step 2
                    AddPoint(pntArray, dblPoints(i), dblPoints(i + 1), Scale)
                Next
            End If

            'DrawParabolic
            If objOptions.blnShowParabolic And frmSizingIsHandleCreated Then
                ' Shown only when the option is on and the sizing form has a window handle. The
                ' scale is divided by objSpurGear1.Inch, not by this gear's Inch.
                DrawParabolic(G, C, myAP, sngEW, sngNS, Scale / objSpurGear1.Inch)
            End If

            If C.External_Internal_Rack = ExternalInternalRack.External Then
                ' This only sets the flag. dblPoints was fetched above, so the external drawer
                ' below still receives the points obtained before the flag changed.
                If PROMode And mnuPROShowMinimumToothThicknessChecked Then
                    'recalc for min tooth allowance
                    C.Recalculate = True
                End If
                ' Every tooth drawer receives the same position, scale and raw outline data plus
                ' the axis label "Z". Face and rack also receive the parent position.
                DrawSpurExternalTeeth(G, C, myAP, penSL, pntArray, dblPoints, sngX, sngY, sngZ, "Z", sngEW, sngNS, Scale)

                'if Spline as bore, draw those teeth here
                If C.blnSplineAsBore Then
                    ' Spline bore teeth are drawn after the external teeth, so they overlay the
                    ' gear body. objSplineINT is passed as an argument to its own method.
                    objSplineINT.DrawInternalSplineTeeth(myAP, tmpAP, objSplineINT, G, penSL, sngX, sngY, sngZ, sngEW, sngNS, tabGearTraxSelectedIndex, Scale)
                End If

            ElseIf C.External_Internal_Rack = ExternalInternalRack.Internal Then
                DrawSpurInternalTeeth(G, C, myAP, penSL, pntArray, dblPoints, sngX, sngY, sngZ, "Z", sngEW, sngNS, Scale)

            ElseIf C.External_Internal_Rack = ExternalInternalRack.Face Then
                DrawSpurExternalFaceGear(G, C, myAP, tmpAP, penSL, pntArray, dblPoints, sngX, sngY, sngZ, "Z", sngEW, sngNS, Scale)

            ElseIf C.External_Internal_Rack = ExternalInternalRack.Rack Then
                DrawSpurExternalRack(G, C, myAP, tmpAP, penSL, pntArray, dblPoints, sngX, sngY, sngZ, "Z", sngEW, sngNS, Scale)

            End If

            'Face mode do not show any other circles except base line
            If C.External_Internal_Rack = ExternalInternalRack.Rack Or C.External_Internal_Rack = ExternalInternalRack.None Then
                'don't draw ant pitch or base circles bar base circle for face

            ElseIf C.External_Internal_Rack = ExternalInternalRack.Face Then
                ' Face gears draw only the pitch circle. The diameter is passed raw and the scale
                ' is divided by C.Inch; the tilted calls below divide the diameters by C.Inch and
                ' pass Scale unchanged. Both give the same diameter × Scale / Inch product.
                DrawCircle3d(G, penPitchLine, C.dblPitchDiameter, sngX, sngY, sngZ, 0, sngEW, sngNS, 60, Scale / C.Inch, 0.25F, False, 0)

            Else
                'draw circle base on tilt and side angle of the gear
                Dim myPoints_Revised As PointF() = Nothing

                'draw pitch circle with tilt
                DrawCircle3dRev3(G, penPitchLine, C.dblPitchDiameter / C.Inch, 0, 0, 0, 0, myAP.dblSpurShaftAngle, sngX / C.Inch, sngY / C.Inch, _
                    sngZ / C.Inch, 0, myAP.dblSpurCrossShaftAngle, sngEW, sngNS, 180, Scale, 0.25F, myPoints_Revised)

                'draw major and minor circle with tilt
                penCircleLine.Color = Color.Gray
                ' Major, minor and base circles share the pitch circle's shaft angle and
                ' cross-shaft angle, so all four tilt together. The shared myPoints_Revised array
                ' is passed to each call.
                penMinorLine.Color = Color.Gray
                DrawCircle3dRev3(G, penCircleLine, C.dblMajorDiameter / C.Inch, 0, 0, 0, 0, myAP.dblSpurShaftAngle, sngX / C.Inch, sngY / C.Inch, _
                    sngZ / C.Inch, 0, myAP.dblSpurCrossShaftAngle, sngEW, sngNS, 60, Scale, 0.25F, myPoints_Revised)

                DrawCircle3dRev3(G, penMinorLine, C.dblMinorDiameter / C.Inch, 0, 0, 0, 0, myAP.dblSpurShaftAngle, sngX / C.Inch, sngY / C.Inch, _
                    sngZ / C.Inch, 0, myAP.dblSpurCrossShaftAngle, sngEW, sngNS, 60, Scale, 0.25F, myPoints_Revised)

                DrawCircle3dRev3(G, penBaseLine, C.dblBaseDiameter / C.Inch, 0, 0, 0, 0, myAP.dblSpurShaftAngle, sngX / C.Inch, sngY / C.Inch, _
                    sngZ / C.Inch, 0, myAP.dblSpurCrossShaftAngle, sngEW, sngNS, 60, Scale, 0.25F, myPoints_Revised)

                'draw planet circles
                If objAssemblyGearTeq.PlanetMode <> Options.PlanetMode.None Then
                    ' Planet circles need a planet mode other than None and at least two planets.
                    If objAssemblyGearTeq.intPlanets > 1 Then

                        Dim sngCenterDistance2 As Single
                        Dim sngCenterDistance3 As Single

                        'Figure 5 Mode
                        Select Case objAssemblyGearTeq.PlanetMode
                            ' Figure_30 leaves both planet positions Nothing, so every planet step
                            ' below is skipped.
                            Case (Options.PlanetMode.Figure_30)
                                'do nothing because Planet Gear only exists on Sun Gear (Figure 1)
                            Case (Options.PlanetMode.Figure_5)
                                ' Figure_5 takes the planet positions from the shared gear-2 and
                                ' gear-3 assembly positions.
                                apPlanet2 = objAPSpurGear2
                                apPlanet3 = objAPSpurGear3
                        End Select

                        ' Reset on every pass, so distances and components from a previous frame
                        ' never carry over.
                        sngCenterDistance2 = 0 : dblCenterDistance2 = 0 : spurPlanet2 = Nothing
                        If apPlanet2 IsNot Nothing Then
                            ' The actual center distance is narrowed from Double to Single here.
                            ' It also drives the planet-3 test below.
                            sngCenterDistance2 = apPlanet2.dblCenterDistanceActual
                            spurPlanet2 = apPlanet2.objComponent
                        End If
                        ' Planet 3 reuses planet 2's center distance, and its circles use planet
                        ' 2's computed centers. Planet 3 is therefore drawn only when planet 2
                        ' exists with a positive distance, and it lands concentric with planet 2.
                        sngCenterDistance3 = 0 : dblCenterDistance3 = 0 : spurPlanet3 = Nothing
                        If apPlanet3 IsNot Nothing Then
                            'Fixes 1.1111 compound
                            sngCenterDistance3 = sngCenterDistance2
                            spurPlanet3 = apPlanet3.objComponent
                        End If

                        'only sun gear has planets and gear lines.  Must be pointing straight down
                        If apPlanet2 IsNot Nothing Then
                            ' CalculateLineAngle returns degrees; multiplying by π/180 gives
                            ' radians for the Cos/Sin calls below.
                            Dim sngLineAngle As Single = CalculateLineAngle(0, 0, apPlanet2.dblX, apPlanet2.dblY) * (Math.PI / 180)
                            ' Planet rings are drawn only while rendering the assembly position
                            ' whose name equals planet 2's name.
                            If myAP.strName = apPlanet2.strName Then  'if sun gear

                                'ring gear
                                For i As Int16 = 2 To objAssemblyGearTeq.dblPlanetPositions.Length
                                    ' The loop runs i from 2 and reads index i-1, so entry 0 is
                                    ' skipped. With three stored positions, entries 1 and 2 are
                                    ' drawn.
                                    Dim sngPosition As Single = objAssemblyGearTeq.dblPlanetPositions(i - 1) * (Math.PI / 180)

                                    If sngCenterDistance2 > 0 Then
                                        ' Polar to Cartesian: X = d·cos(a+p) and Y = −d·sin(a+p).
                                        ' Example: d = 2, line angle 0 and position 90° give (0,
                                        ' −2), with Y negated like sngY above.
                                        dblCenterDistance2 = sngCenterDistance2 * Math.Cos(sngLineAngle + sngPosition)
                                        ' For each ring, bore, major, pitch and minor circles are
                                        ' drawn at this center using the current gear's C.Inch for
                                        ' scaling, not the planet's.
                                        dblCenterDistance3 = sngCenterDistance2 * -Math.Sin(sngLineAngle + sngPosition)
                                        'For the purpose of Interference, equal to new Pitch diameter - Bore

                                        'draw bore
                                        DrawCircle3d(G, penPitchLine, spurPlanet2.dblBore(spurPlanet2), dblCenterDistance2, dblCenterDistance3, sngZ, 0, _
                                            sngEW, sngNS, 60, Scale / C.Inch, 0.25F, False, 0)

                                        'draw major
                                        DrawCircle3d(G, penBaseLine, spurPlanet2.dblMajorDiameter, dblCenterDistance2, dblCenterDistance3, sngZ, 0, _
                                            sngEW, sngNS, 60, Scale / C.Inch, 0.25F, False, 0)

                                        'draw pitch
                                        DrawCircle3d(G, penPitchLine, spurPlanet2.dblPitchDiameter, dblCenterDistance2, dblCenterDistance3, sngZ, 0, _
                                            sngEW, sngNS, 60, Scale / C.Inch, 0.25F, False, 0)

                                        'draw minor
                                        DrawCircle3d(G, penBaseLine, spurPlanet2.dblMinorDiameter, dblCenterDistance2, dblCenterDistance3, sngZ, 0, _
                                            sngEW, sngNS, 60, Scale / C.Inch, 0.25F, False, 0)
                                    End If

                                    ' Only positive when planet 2 also had a positive distance, so
                                    ' the X and Y just computed are always valid here.
                                    If sngCenterDistance3 > 0 Then
                                        'draw bore
                                        DrawCircle3d(G, penPitchLine, spurPlanet3.dblBore(spurPlanet3), dblCenterDistance2, dblCenterDistance3, sngZ, 0, _
                                            sngEW, sngNS, 60, Scale / C.Inch, 0.25F, False, 0)

                                        'draw major
                                        DrawCircle3d(G, penBaseLine, spurPlanet3.dblMajorDiameter, dblCenterDistance2, dblCenterDistance3, sngZ, 0, _
                                            sngEW, sngNS, 60, Scale / C.Inch, 0.25F, False, 0)

                                        'draw pitch
                                        DrawCircle3d(G, penPitchLine, spurPlanet3.dblPitchDiameter, dblCenterDistance2, dblCenterDistance3, sngZ, 0, _
                                            sngEW, sngNS, 60, Scale / C.Inch, 0.25F, False, 0)

                                        'draw minor
                                        DrawCircle3d(G, penBaseLine, spurPlanet3.dblMinorDiameter, dblCenterDistance2, dblCenterDistance3, sngZ, 0, _
                                            sngEW, sngNS, 60, Scale / C.Inch, 0.25F, False, 0)
                                    End If

                                Next
                            End If
                        End If

                    End If
                End If

            End If

            'COMPENSATE FOR MATE - modify gear center with difference between mate gear teeth
            sngOffset = 0
            ' sngOffset is fixed at 0, so both results are 0 for any angle. A nonzero offset d at
            ' angle 0 would give X = −d and Y = d.
            sngCenterX = sngOffset * Math.Sin(myAP.sngMateCompensateAngle * (Math.PI / 180)) - sngOffset * Math.Cos(myAP.sngMateCompensateAngle * (Math.PI / 180))
            sngCenterY = sngOffset * Math.Cos(myAP.sngMateCompensateAngle * (Math.PI / 180)) + sngOffset * Math.Sin(myAP.sngMateCompensateAngle * (Math.PI / 180))

            'DRAW shaft  - don't draw for Rack or Face
            Dim penCylinderLine15pcTransparent = New Pen(Color.FromArgb(120, penSL.Color), 1 / G.DpiX)
            ' Cylinder pen alpha is 120 of 255, about 47% opaque. External gears use the Rev1
            ' cylinder drawer; internal and face gears use the older one; racks and None get no
            ' shaft.
            If C.External_Internal_Rack = ExternalInternalRack.External Then
                DrawSpurCyclinder3dRev1(G, C, myAP, penCylinderLine15pcTransparent, penCylinderLine15pcTransparent, "Z", sngEW, sngNS, Scale)
            ElseIf C.External_Internal_Rack = ExternalInternalRack.Internal Then
                DrawSpurCyclinder3d(G, C, myAP, penCylinderLine15pcTransparent, penCylinderLine15pcTransparent, "Z", sngEW, sngNS, Scale)
            ElseIf C.External_Internal_Rack = ExternalInternalRack.Face Then
                DrawSpurCyclinder3d(G, C, myAP, penCylinderLine15pcTransparent, penCylinderLine15pcTransparent, "Z", sngEW, sngNS, Scale)
            End If
            ' Disposed right after the shaft calls because it is created per frame inside the
            ' visible branch.
            penCylinderLine15pcTransparent.Dispose()

            'DRAW HUB
            If C.External_Internal_Rack = ExternalInternalRack.External Then
                ' Only external gears get a hub, drawn at zero offsets with the solid line pen.
                DrawHub(G, C, myAP, 0, 0, 0, sngEW, sngNS, Scale, penSL, 0)
            End If

            ' VB And evaluates every operand. Racks and face gears never get pin markers, while
            ' None falls into the external branch below.
            If objOptions.Show_Over_Under_Pins And Not (C.External_Internal_Rack = ExternalInternalRack.Rack) _
                And Not (C.External_Internal_Rack = ExternalInternalRack.Face) Then

                With C
                    ' Despite its prefix, the result is a Double. It is passed as the first
                    ' coordinate after the pin diameter, with dblBacklash as the second. The last
                    ' argument flags internal gears.
                    Dim intOverPinCircles As Double = GetOverPinMeasurement(.dblPressureAngle, .intNumberOfTeeth, .dblPitchDiameter, .dblPinDiameter, .dblToothThickness, _
                                     .dblNormalPitch, .dblNormalPressureAngle, .dblHelicalAngle, .dblCirclePitch, C.External_Internal_Rack = ExternalInternalRack.Internal, True, C.dblPitchDepthRack)

                    Dim v_myPoints As PointF() = Nothing
                    Dim dblBacklash As Double

                    ' For DIN, half the upper allowance is converted and scaled by C.Inch.
                    ' Example: 50000 → 50 → 25 → ÷25.4 ≈ 0.984, then × C.Inch.
                    If C.Gear_Standard = Spur.Standards.DIN_867 Then
                        'DIN
                        If myAP.blnBackLashNormalDirection Then
                            'intDINUpperToothThicknessAllowance is in microns × 1000 – 25 	
                            'To convert from microns to inches diviide by 25400 and multiple by 1000 - DIN
                            dblBacklash = (C.intDINUpperToothThicknessAllowance / 1000 / 2) / 25.4 * C.Inch
                        Else
                            ' DIN is positive in the normal direction and negative otherwise. The
                            ' non-DIN branch below uses the opposite sign.
                            dblBacklash = -((C.intDINUpperToothThicknessAllowance / 1000 / 2) / 25.4 * C.Inch)
                        End If
                    Else
                        'NOT DIN
                        If myAP.blnBackLashNormalDirection Then
                            ' Non-DIN uses half the gear's backlash, negated in the normal
                            ' direction. Example: dblBacklash 0.004 gives −0.002 normal and +0.002
                            ' otherwise.
                            dblBacklash = -(C.dblBacklash / 2)
                        Else
                            dblBacklash = C.dblBacklash / 2
                        End If
                    End If

                    'draw ellipse to represent pin
                    If C.External_Internal_Rack = ExternalInternalRack.Internal Then
                        ' Internal gears keep Z and the compensation angle unchanged and tilt the
                        ' ellipse by the shaft angle. The 0.001 circle marks the pin center.
                        DrawEllipse3dRev2(G, penCircleLine_Highlighted, C.dblPinDiameter, intOverPinCircles, dblBacklash, 0, .dblHelicalAngle, _
                        0, myAP.dblSpurShaftAngle, sngX, sngY, sngZ, myAP.sngMateCompensateAngle, _
                        sngEW, sngNS, 60, Scale / C.Inch, 0.25F, v_myPoints)


                        'Draw center of pin
                        DrawCircle3dRev2(G, penCircleLine_Highlighted, 0.001, intOverPinCircles, dblBacklash, 0, 0, _
                                0, sngX, sngY, sngZ, myAP.sngMateCompensateAngle, _
                                sngEW, sngNS, 6, Scale / C.Inch, 0.25F, v_myPoints)
                    Else
                        'offsets
                        If myAP.dblSpurShaftAngle = 0 Then
                            ' With zero shaft angle, only the ellipse gets Z negated; the center
                            ' mark keeps the original Z.
                            DrawEllipse3dRev2(G, penCircleLine_Highlighted, C.dblPinDiameter, intOverPinCircles, dblBacklash, 0, .dblHelicalAngle, _
                            0, 0, sngX, sngY, sngZ * -1, myAP.sngMateCompensateAngle, _
                            sngEW, sngNS, 60, Scale / C.Inch, 0.25F, v_myPoints)

                            'Draw center of pin
                            DrawCircle3dRev2(G, penCircleLine_Highlighted, 0.001, intOverPinCircles, dblBacklash, 0, 0, _
                            0, sngX, sngY, sngZ, myAP.sngMateCompensateAngle, _
                            sngEW, sngNS, 6, Scale / C.Inch, 0.25F, v_myPoints)

                        Else

                            ' With a nonzero shaft angle, the ellipse and center mark both use the
                            ' negated compensation angle, and the ellipse also tilts by the shaft
                            ' angle.
                            DrawEllipse3dRev2(G, penCircleLine_Highlighted, C.dblPinDiameter, intOverPinCircles, dblBacklash, 0, .dblHelicalAngle, _
                            0, myAP.dblSpurShaftAngle, sngX, sngY, sngZ * -1, -myAP.sngMateCompensateAngle, _
                            sngEW, sngNS, 60, Scale / C.Inch, 0.25F, v_myPoints)

                            'Draw center of pin
                            DrawCircle3dRev2(G, penCircleLine_Highlighted, 0.001, intOverPinCircles, dblBacklash, 0, 0, _
                            0, sngX, sngY, sngZ, -myAP.sngMateCompensateAngle, _
                            sngEW, sngNS, 6, Scale / C.Inch, 0.25F, v_myPoints)

                        End If
                    End If

                End With

            End If 'Overpin test for Spur

            'draw line of action
            If objAssemblyGearTeq.PlanetMode = Options.PlanetMode.Figure_30 Then
                ' Figure_30 draws the line of action with the flag True. Other modes draw it with
                ' False, and only when gear 1 is visible.
                DrawLineOfAction(G, myAP, sngEW, sngNS, Scale, True, sngLineX1, sngLineY1, sngLineX2, sngLineY2)
            Else
                If objSpurGear1.blnVisible Then
                    DrawLineOfAction(G, myAP, sngEW, sngNS, Scale, False, sngLineX1, sngLineY1, sngLineX2, sngLineY2)
                End If
            End If

        End If

        ' Release resources
        penPitchLine.Dispose()
        ' All five pens are created on every call and freed here, outside the visibility test, so
        ' an invisible gear leaks none of them.
        penCircleLine.Dispose()
        penMinorLine.Dispose()
        penBaseLine.Dispose()
        penCircleLine_Highlighted.Dispose()

    End Sub

#Region "Strength Calculation Factors"

    ''' <summary>
    ''' Elastic coefficient Cp = √(1 / (π·((1−ν²)/E1 + (1−ν²)/E2))), with E1 and E2 taken from
    ''' objSpurGear1 and objSpurGear2. A zero modulus makes the sum infinite and Cp 0.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property dblCp As Double
        Get
            'STEEL                                       2.3 × 105
            'Malleable iron                              2.3 × 105
            'Nodular (ductile) iron                      2.3 × 105
            'Cast iron(all grades)                       2.3 × 105
            'Aluminum bronze                             2.35× 105
            'Tin bronze                                  2.2 × 105
            'Aluminum(alloy 4360 temper T61)             1.6 × 105
            'Copper-nickel-zinc(2 % nickel)              2.15× 105
            'Magnesium, HK 31A-H24                       6.5 × 104
            'Titanium, 6 Al-4V                           1.6 × 105
            'Sintered steel                              1.9 × 105(annealed)1.2 × 105
            '    (steam treated)
            'Monel metal, hot rolled                     2.61× 105
            'Molybdenum, arc cast                        4.6 × 104
            'Tungsten, drawn(2000°F)                     7.25× 104
            'Powdered metal(compressed and sintered)
            '    Iron                                    2.1 × 105
            '    Bronze(90 % Cu, 10 % Sn)                1.2 × 105
            '    Graphite(3 % Gr)                        6.0 × 105
            '    Tungsten carbide(6 % Co)                1.9 × 106
            '    Titanium carbide in Ni-Mo binder        5.9 × 105
            'Phenolic or compressed fabric laminates      5 × 103– 12 × 103
            '    (perpendicular to laminations)
            'Glass-reinforced epoxy with continuous       1.2 × 103
            '    glass mat
            'Nylon 6/6(dry)                               3.8 × 102
            '    (50 percent relative humidity)           4.5 × 102
            '    (saturated)                              6 × 102
            'Rubber, natural(67-73 durometer type A)     0.10– 0.25 × 102

            Dim Cp As Double
            ' This gear's Poisson's ratio is used for both gears, so the two terms differ only by
            ' modulus.
            Dim PoissonsRatio As Double = sngPoissonsRatio

            ' Example: ν = 0.3 and E1 = E2 = 30,000,000 psi give 0.91/3e7 ≈ 3.033e-8 per gear. The
            ' sum is 6.067e-8, and × π ≈ 1.906e-7.
            Cp = Math.PI * ((1 - PoissonsRatio ^ 2) / objSpurGear1.sngModulusOfElasticityPSI + (1 - PoissonsRatio ^ 2) / objSpurGear2.sngModulusOfElasticityPSI)

            ' Continuing the example, 1/1.906e-7 ≈ 5.247e6, and the square root ≈ 2290.6.
            Cp = Math.Sqrt(1 / Cp)

            Return Cp
        End Get
    End Property
    ''' <summary>
    ''' Read-only text view of dblCp with two decimals and no grouping separator. It recomputes Cp
    ''' on every read.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property Cp_PoissonsRatio As String
        Get
            Return Format(dblCp, "0.00")
        End Get
    End Property

    ''' <summary>
    ''' Wt - kip per in - Tangential (transmitted) load per unit length of face width
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)> _
    Public Property dblWt() As Double
        Get
            ' No range guard: any load value, including zero or negative, is stored.
            Return m_dblWt
        End Get
        Set(ByVal value As Double)
            m_dblWt = value
        End Set
    End Property

    ''' <summary>
    ''' Ko - Overload Factor - 1.0 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)> _
    Public Property dblKo() As Double
        Get
            Return m_dblKo
        End Get
        Set(ByVal value As Double)
            ' Zero or negative input is dropped silently and the previous Ko is kept.
            If value > 0 Then
                m_dblKo = value
            End If
        End Set
    End Property
    <Browsable(False)> _
    Public Property Ko() As String
        Get
            Return Format(dblKo, "0.00")
        End Get
        Set(ByVal Value As String)
            Dim CoefficientValue As Double
            Dim blnIsOK As Boolean

            ' The 6 is the same precision argument the coefficient setters pass as
            ' objStringType._6_Decimal. blnIsOK false leaves everything untouched.
            ExtractSimpleValue(Value, CoefficientValue, 6, blnIsOK)
            If blnIsOK Then
                ' The comparison runs before the dblKo guard, so an entry such as 0 marks the item
                ' dirty even though dblKo rejects it and keeps the old value.
                If dblKo <> CoefficientValue Then
                    'mark item as dirty
                    IsDirty = True
                End If
                dblKo = CoefficientValue
            End If

        End Set
    End Property    'Ko 
    ''' <summary>
    ''' Kv - Dynamic Factor - 1 + (V/100)^5
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)> _
    Public Property dblKv() As Double
        Get
            Return m_dblKv
        End Get
        Set(ByVal value As Double)
            ' Accepted range is 1 ≤ Kv < 2. Example: 1.99 is stored, while 2.0 is ignored.
            If value >= 1 And value < 2 Then
                m_dblKv = value
            End If
        End Set
    End Property
    <Browsable(False)> _
    Public Property Kv() As String
        Get
            Return Format(dblKv, "0.00")
        End Get
        Set(ByVal Value As String)
            Dim CoefficientValue As Double
            Dim blnIsOK As Boolean

            ' Same parse, dirty and write pattern as Ko; out-of-range text can still set IsDirty.
            ExtractSimpleValue(Value, CoefficientValue, 6, blnIsOK)
            If blnIsOK Then
                If dblKv <> CoefficientValue Then
                    'mark item as dirty
                    IsDirty = True
                End If
                dblKv = CoefficientValue
            End If

        End Set
    End Property    'Kv 
    ''' <summary>
    ''' Ks - Size Factor - 1.192 × (F × Sqr.Rt.Y)^.0535
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)> _
    Public Property dblKs() As Double
        Get
            Return m_dblKs
        End Get
        Set(ByVal value As Double)
            ' Size factor accepts any positive value; zero or negative is ignored.
            If value > 0 Then
                m_dblKs = value
            End If
        End Set
    End Property
    <Browsable(False)> _
    Public Property Ks() As String
        Get
            Return Format(dblKs, "0.00")
        End Get
        Set(ByVal Value As String)
            Dim CoefficientValue As Double
            Dim blnIsOK As Boolean

            ExtractSimpleValue(Value, CoefficientValue, 6, blnIsOK)
            If blnIsOK Then
                If dblKs <> CoefficientValue Then
                    'mark item as dirty
                    IsDirty = True
                End If
                dblKs = CoefficientValue
            End If

        End Set
    End Property    'Ks
    ''' <summary>
    ''' KB - Rim Thickness Factor - 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)> _
    Public Property dblKB() As Double
        Get
            Return m_dblKb
        End Get
        Set(ByVal value As Double)
            ' Rim thickness factor accepts 1 to 2.5 inclusive.
            If value >= 1 And value <= 2.5 Then
                m_dblKb = value
            End If
        End Set
    End Property
    <Browsable(False)> _
    Public Property KB() As String
        Get
            Return Format(dblKB, "0.00")
        End Get
        Set(ByVal Value As String)
            Dim CoefficientValue As Double
            Dim blnIsOK As Boolean

            ExtractSimpleValue(Value, CoefficientValue, 6, blnIsOK)
            If blnIsOK Then
                If dblKB <> CoefficientValue Then
                    'mark item as dirty
                    IsDirty = True
                End If
                dblKB = CoefficientValue
            End If

        End Set
    End Property    'KB
    ''' <summary>
    ''' Kmb - Load Distribution Factor - 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)> _
    Public Property dblKm() As Double
        Get
            Return m_dblKm
        End Get
        Set(ByVal value As Double)
            ' Load distribution factor accepts any positive value.
            If value > 0 Then
                m_dblKm = value
            End If
        End Set
    End Property
    <Browsable(False)> _
    Public Property Km() As String
        Get
            Return Format(dblKm, "0.00")
        End Get
        Set(ByVal Value As String)
            Dim CoefficientValue As Double
            Dim blnIsOK As Boolean

            ExtractSimpleValue(Value, CoefficientValue, 6, blnIsOK)
            If blnIsOK Then
                If dblKm <> CoefficientValue Then
                    'mark item as dirty
                    IsDirty = True
                End If
                dblKm = CoefficientValue
            End If

        End Set
    End Property    'Km
    ''' <summary>
    ''' YN - max. stress number for 1E7 cycles, if Zn is > 10000 cycles
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)> _
    Public Property dblYN() As Double
        Get
            Return m_dblYn
        End Get
        Set(ByVal value As Double)
            ' Accepted range is 0.8 ≤ YN < 3.5, so 3.5 itself is rejected.
            If value < 3.5 And value >= 0.8 Then
                m_dblYn = value
            End If
        End Set
    End Property
    <Browsable(False)> _
    Public Property YN() As String
        Get
            Return Format(dblYN, "0.00")
        End Get
        Set(ByVal Value As String)
            Dim CoefficientValue As Double
            Dim blnIsOK As Boolean

            ExtractSimpleValue(Value, CoefficientValue, 6, blnIsOK)
            If blnIsOK Then
                If dblYN <> CoefficientValue Then
                    'mark item as dirty
                    IsDirty = True
                End If
                dblYN = CoefficientValue
            End If

        End Set
    End Property    'YN
    ''' <summary>
    ''' Cf - Surface finish factor
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>

    <Browsable(False)> _
    Public Property dblCf() As Double
        Get
            Return m_dblCf
        End Get
        Set(ByVal value As Double)
            ' Surface finish factor accepts any positive value.
            If value > 0 Then
                m_dblCf = value
            End If
        End Set
    End Property
    <Browsable(False)> _
    Public Property Cf() As String
        Get
            Return Format(dblCf, "0.00")
        End Get
        Set(ByVal Value As String)
            Dim CoefficientValue As Double
            Dim blnIsOK As Boolean

            ExtractSimpleValue(Value, CoefficientValue, 6, blnIsOK)
            If blnIsOK Then
                If dblCf <> CoefficientValue Then
                    'mark item as dirty
                    IsDirty = True
                End If
                dblCf = CoefficientValue
            End If

        End Set
    End Property    'Cf
    ''' <summary>
    ''' Sac - experimentally determined maximum permissible compressive stress
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>

    <Browsable(False)> _
    Public Property dblSac() As Double
        Get
            ' Unguarded, so any number including negatives is stored.
            Return m_dblSac
        End Get
        Set(ByVal value As Double)
            m_dblSac = value
        End Set
    End Property

    <Browsable(False)> _
   Public Property sac() As String
        Get
            ' Grouped with one decimal; for example 225000 shows as "225,000.0" under a culture
            ' that uses comma grouping.
            Return Format(dblSac, "#,##0.0")
        End Get
        Set(ByVal Value As String)
            Dim CoefficientValue As Double
            Dim blnIsOK As Boolean

            ExtractSimpleValue(Value, CoefficientValue, 6, blnIsOK)
            If blnIsOK Then
                If dblSac <> CoefficientValue Then
                    'mark item as dirty
                    IsDirty = True
                End If
                dblSac = CoefficientValue
            End If

        End Set
    End Property    'sac 
    ''' <summary>
    ''' ZN - Life factor based on 10,000 cycles
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>

    <Browsable(False)> _
    Public Property dblZN() As Double
        Get
            Return m_dblZn
        End Get
        Set(ByVal value As Double)
            ' Accepted range is 0.65 ≤ ZN < 1.5.
            If value < 1.5 And value >= 0.65 Then
                m_dblZn = value
            End If
        End Set
    End Property

    <Browsable(False)> _
   Public Property ZN() As String
        Get
            Return Format(dblZN, "0.00")
        End Get
        Set(ByVal Value As String)
            Dim CoefficientValue As Double
            Dim blnIsOK As Boolean

            ExtractSimpleValue(Value, CoefficientValue, 6, blnIsOK)
            If blnIsOK Then
                If dblZN <> CoefficientValue Then
                    'mark item as dirty
                    IsDirty = True
                End If
                dblZN = CoefficientValue
            End If

        End Set
    End Property    'ZN 
    ''' <summary>
    ''' Ch - Load Distribution Factor usually = 1
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)> _
    Public Property dblCH() As Double
        Get
            Return m_dblCh
        End Get
        Set(ByVal value As Double)
            ' Accepted range is 1 ≤ CH < 1.17; 1.17 itself is ignored.
            If value >= 1 And value < 1.17 Then
                m_dblCh = value
            End If
        End Set
    End Property
    <Browsable(False)> _
    Public Property CH() As String
        Get
            Return Format(dblCH, "0.00")
        End Get
        Set(ByVal Value As String)
            Dim CoefficientValue As Double
            Dim blnIsOK As Boolean

            ExtractSimpleValue(Value, CoefficientValue, 6, blnIsOK)
            If blnIsOK Then
                If dblCH <> CoefficientValue Then
                    'mark item as dirty
                    IsDirty = True
                End If
                dblCH = CoefficientValue
            End If

        End Set
    End Property    'Ch 
    ''' <summary>
    ''' Sh - Allowable contact stress
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)> _
    Public Property dblSH() As Double
        Get
            Return m_dblSh
        End Get
        Set(ByVal value As Double)
            ' Allowable contact stress accepts any positive value.
            If value > 0 Then
                m_dblSh = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unguarded, with no paired String property in this class part.
    ''' </summary>
    <Browsable(False)> _
    Public Property dblSF() As Double
        Get
            Return m_dblSf
        End Get
        Set(ByVal value As Double)
            m_dblSf = value
        End Set
    End Property
    <Browsable(False)> _
    Public Property SH() As String
        Get
            Return Format(dblSH, "0.00")
        End Get
        Set(ByVal Value As String)
            Dim CoefficientValue As Double
            Dim blnIsOK As Boolean

            ExtractSimpleValue(Value, CoefficientValue, 6, blnIsOK)
            If blnIsOK Then
                If dblSH <> CoefficientValue Then
                    'mark item as dirty
                    IsDirty = True
                End If
                dblSH = CoefficientValue
            End If

        End Set
    End Property    'Allowable contact stress
    ''' <summary>
    ''' KT - Temperature Factor - obtained from Lubrication and Gear Design. Table 12-1
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)> _
    Public Property dblKT() As Double
        Get
            Return m_dblKt
        End Get
        Set(ByVal value As Double)
            ' Temperature factor accepts any positive value.
            If value > 0 Then
                m_dblKt = value
            End If
        End Set
    End Property
    <Browsable(False)> _
    Public Property KT() As String
        Get
            Return Format(dblKT, "0.00")
        End Get
        Set(ByVal Value As String)
            Dim CoefficientValue As Double
            Dim blnIsOK As Boolean

            ExtractSimpleValue(Value, CoefficientValue, 6, blnIsOK)
            If blnIsOK Then
                If dblKT <> CoefficientValue Then
                    'mark item as dirty
                    IsDirty = True
                End If
                dblKT = CoefficientValue
            End If

        End Set
    End Property    'Temperature Factor
    ''' <summary>
    ''' KR - Reliability factor
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)> _
    Public Property dblKR() As Double
        Get
            Return m_dblKr
        End Get
        Set(ByVal value As Double)
            ' Reliability factor accepts 0.7 to 1.5 inclusive.
            If value >= 0.7 And value <= 1.5 Then
                m_dblKr = value
            End If
        End Set
    End Property
    <Browsable(False)> _
    Public Property KR() As String
        Get
            Return Format(dblKR, "0.00")
        End Get
        Set(ByVal Value As String)
            Dim CoefficientValue As Double
            Dim blnIsOK As Boolean

            ExtractSimpleValue(Value, CoefficientValue, 6, blnIsOK)
            If blnIsOK Then
                If dblKR <> CoefficientValue Then
                    'mark item as dirty
                    IsDirty = True
                End If
                dblKR = CoefficientValue
            End If

        End Set
    End Property    'Reliability factor
#End Region

#Region "Standards"

    ''' <summary>
    ''' GearStandard - AGMA 2001 D04 Gear Nomenclature and Definitions page 2.  
    ''' GearStandard Private Variable is Private m_GearStandard As Standards
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("a Standard")> _
    <OrderedPropertyGrid.PropertyOrder(110)> _
    <Description("Set the AGMA, DIN, JIS, PGT or other standards for the component.")> _
    Public Property Gear_Standard() As Standards
        Get
            Return m_GearStandard
        End Get
        Set(ByVal value As Standards)
            ' While locked, a new standard is ignored without any message.
            If Not blnLocked Then
                'Use AGMA 102 E05 Spur and Helical Gear Tooth Proportions on page 12
                If value = Standards.Free_Form Then
                    ' Runs before m_GearStandard changes, so the four getters still see the old
                    ' standard. Their results are written into the backing fields.
                    m_dblAddendum = dblAddendum
                    m_dblDedendum = dblDedendum
                    m_dblFilletRadius = dblFilletRadius
                    m_dblToothThickness = dblToothThickness
                End If

                If value = Standards.DIN_867 Then
                    ' DIN_867 switches inch units to metric before the standard is stored; metric
                    ' stays as is.
                    If Me.Units = ciUnits.Inches Then
                        Me.Units = ciUnits.Metric 'Metric
                    Else
                        'dont change
                    End If
                End If
                ' ISO_1328_1995 applies the same forced switch from inches to metric.
                If value = Standards.ISO_1328_1995 Then
                    If Me.Units = ciUnits.Inches Then
                        Me.Units = ciUnits.Metric 'Metric
                    Else
                        'dont change
                    End If
                End If

                ' Stored last, after the Free_Form copy and the unit change, which both depend on
                ' the previous standard.
                m_GearStandard = value

            End If
        End Set
    End Property

    'Evolution Only
    <Category("a Standard")> _
    <OrderedPropertyGrid.PropertyOrder(113)> _
    <Description("Addendum Coefficient is a constant that is divided by the diametral pitch to determine the length of the addendum before any modification.")> _
    Public Property Coefficient_Addendum() As String
        Get
            ' Free_Form shows a fixed label instead of a number. Custom_Coefficients is an empty
            ' case and falls through to the formatted value, as every other standard does.
            Select Case Gear_Standard
                Case (Standards.Free_Form)
                    Return "Free Form Mode"
                Case (Standards.Custom_Coefficients)
            End Select
            ' Five decimals, e.g. 1 shows as "1.00000".
            Return Format(dblAddendumCoef, "0.00000")
        End Get
        Set(ByVal Value As String)
            Dim sngAddendumCoef As Double
            Dim blnIsOK As Boolean
            Dim sngCoefficient_Addendum_Metric As Double   'metric addendum coefficient
            Dim blnCoefficient_Addendum_Metric As Boolean   'isok flag for Coefficient_Addendum_Metric

            'Valid values are 0 to 2
            If Not blnLocked Then
                ' Only Custom_Coefficients and Cycloidal accept edits. Both branches apply the
                ' same bounds and reset value.
                Select Case Gear_Standard
                    Case (Standards.Custom_Coefficients)
                        ExtractSimpleValue(Value, sngAddendumCoef, objStringType._6_Decimal, blnIsOK)
                        If blnIsOK Then
                            ' Compared against the backing field before the bounds check, so a
                            ' rejected entry can still set IsDirty.
                            If m_dblAddendumCoef <> sngAddendumCoef Then
                                'mark item as dirty
                                IsDirty = True
                            End If
                            ' Bounds are exclusive. For example, 0 or 2 shows the message and
                            ' resets the coefficient to 1 instead of keeping the old value.
                            If sngAddendumCoef > 0 And sngAddendumCoef < 2 Then
                                dblAddendumCoef = sngAddendumCoef
                            Else
                                MessageBox.Show("The value must be between 0 and 2", "GearTrax", MessageBoxButtons.OK)
                                dblAddendumCoef = 1
                            End If
                        End If
                    Case (Standards.Cycloidal)
                        ExtractSimpleValue(Value, sngCoefficient_Addendum_Metric, objStringType._6_Decimal, blnCoefficient_Addendum_Metric)
                        If blnCoefficient_Addendum_Metric Then
                            If m_dblAddendumCoef <> sngCoefficient_Addendum_Metric Then
                                'mark item as dirty
                                IsDirty = True
                            End If
                            If sngCoefficient_Addendum_Metric > 0 And sngCoefficient_Addendum_Metric < 2 Then
                                dblAddendumCoef = sngCoefficient_Addendum_Metric
                            Else
                                MessageBox.Show("The value must be between 0 and 2", "GearTrax", MessageBoxButtons.OK)
                                dblAddendumCoef = 1
                            End If
                        End If
                    Case Else
                        ' Any other standard just shows the message; the value and the dirty flag
                        ' stay unchanged.
                        MessageBox.Show("To change this value the Standard must be set to 'Custom_Coefficients'.", "GearTrax", MessageBoxButtons.OK)
                End Select
            End If
        End Set
    End Property

    'A clearance, similar to the dedendum, is added to the root and subtracted from the addendum.  The clearance is the coefficient of clearance times the diametral pitch.
    <Category("a Standard")> _
    <OrderedPropertyGrid.PropertyOrder(114)> _
    <Description("Clearance Coefficient is a constant that is divided by the diametral pitch to determine the clearance in the root of the gear tooth. ")> _
    Public Property Coefficient_Clearance() As String
        Get
            Select Case Gear_Standard
                Case (Standards.Free_Form)
                    Return "Free Form Mode"
                Case (Standards.Custom_Coefficients)
            End Select
            ' Same display rules as the addendum coefficient: Free_Form shows a label, and
            ' everything else shows five decimals.
            Return Format(dblClearanceCoef, "0.00000")
        End Get
        Set(ByVal Value As String)
            Dim sngClearanceCoef As Double  'English addendum coefficient
            Dim blnIsOK As Boolean
            Dim sngCoefficient_Clearance_Metric As Double   'metric addendum coefficient
            Dim blnCoefficient_Clearance_Metric As Boolean   'isok flag for Coefficient_Clearance_Metric

            'if english this value is 0 to 1
            If Not blnLocked Then
                ' Custom_Coefficients and Cycloidal write the backing field directly. DIN_867 goes
                ' through the dblClearanceCoef property.
                Select Case Gear_Standard

                    Case (Standards.Custom_Coefficients)
                        ExtractSimpleValue(Value, sngClearanceCoef, objStringType._6_Decimal, blnIsOK)
                        If blnIsOK Then
                            If m_dblClearanceCoef <> sngClearanceCoef Then
                                'mark item as dirty
                                IsDirty = True
                            End If
                            ' Inclusive range 0 to 1. Out-of-range input shows a message and
                            ' resets to 0.3.
                            If sngClearanceCoef >= 0 And sngClearanceCoef <= 1 Then
                                m_dblClearanceCoef = sngClearanceCoef
                            Else
                                MessageBox.Show("The value must be between 0 and 1", "GearTrax", MessageBoxButtons.OK)
                                m_dblClearanceCoef = 0.3
                            End If
                        End If
                    Case (Standards.Cycloidal)
                        ExtractSimpleValue(Value, sngCoefficient_Clearance_Metric, objStringType._6_Decimal, blnCoefficient_Clearance_Metric)
                        If blnCoefficient_Clearance_Metric Then
                            If m_dblClearanceCoef <> sngCoefficient_Clearance_Metric Then
                                'mark item as dirty
                                IsDirty = True
                            End If
                            If sngCoefficient_Clearance_Metric >= 0 And sngCoefficient_Clearance_Metric <= 1 Then
                                m_dblClearanceCoef = sngCoefficient_Clearance_Metric
                            Else
                                MessageBox.Show("The value must be between 0 and 1", "GearTrax", MessageBoxButtons.OK)
                                m_dblClearanceCoef = 0.3
                            End If
                        End If
                    ' DIN accepts only two exact values.
                    Case (Standards.DIN_867)
                        Dim sngCoefClearance As Double
                        Dim blnSngCoefClearance As Boolean
                        ExtractSimpleValue(Value, sngCoefClearance, objStringType._6_Decimal, blnSngCoefClearance)
                        If blnSngCoefClearance Then
                            If m_dblClearanceCoef <> sngCoefClearance Then
                                IsDirty = True
                            End If
                            ' Exact Double equality, so 0.1667 fails. A failed entry shows a
                            ' message and leaves the stored coefficient unchanged, unlike the
                            ' reset in the branches above.
                            If sngCoefClearance = 0.25 Or sngCoefClearance = 0.167 Then
                                dblClearanceCoef = sngCoefClearance
                            Else
                                MessageBox.Show("The value must be 0.167 or 0.250", "GearTrax", MessageBoxButtons.OK)
                            End If
                        End If

                    Case Else
                        MessageBox.Show("To change this value the Standard must be set to 'Custom_Coefficients'.", "GearTrax", MessageBoxButtons.OK)
                End Select
            End If
        End Set
    End Property

    <Category("a Standard")> _
    <OrderedPropertyGrid.PropertyOrder(115)> _
    <Description("Clearance Addition is a value added to fine pitch gearing (AGMA). ")> _
    Public Property Coefficient_Clearance_Additional() As String
        Get
            ' Displays dblDedendumAdder with four decimals plus the LengthUnits suffix.
            Return Format(dblDedendumAdder, "0.0000") & LengthUnits

        End Get
        Set(ByVal Value As String)
            Dim sngCoefClearanceAdditional As Double  'English addendum coefficient
            Dim blnIsOK As Boolean

            If Not blnLocked Then
                ' Only Custom_Coefficients may change this value; other standards show a message.
                Select Case Gear_Standard
                    Case (Standards.Custom_Coefficients)
                        ExtractSimpleValue(Value, sngCoefClearanceAdditional, objStringType._6_Decimal, blnIsOK)
                        If blnIsOK Then
                            If m_dblClearanceAdditional <> sngCoefClearanceAdditional Then
                                'mark item as dirty
                                IsDirty = True
                            End If
                            ' Accepted range is 0 ≤ value < 0.1. A valid value goes through
                            ' dblClearanceAdditional.
                            If sngCoefClearanceAdditional >= 0 And sngCoefClearanceAdditional < 0.1 Then
                                dblClearanceAdditional = sngCoefClearanceAdditional
                            Else
                                MessageBox.Show("The value must be between 0 and 0.1", "GearTrax", MessageBoxButtons.OK)
                                ' An out-of-range entry resets the backing field to 0.002 × Inch,
                                ' bypassing the property.
                                m_dblClearanceAdditional = 0.002 * Inch
                            End If
                        End If
                    Case Else
                        MessageBox.Show("To change this value the Standard must be set to 'Custom_Coefficients'.", "GearTrax", MessageBoxButtons.OK)
                End Select
            End If
        End Set

    End Property
#End Region

End Class
