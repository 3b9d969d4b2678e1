' Draws gears, splines and plain cylinders on a GDI+ Graphics as projected 3D outlines made of
' pitch lines, cylinder edges and shaded ring faces, viewed from east-west and north-south angles
' given in degrees. Each routine branches on the part kind (external, internal, rack face or
' spline standard) and on the view and shaft angles, then passes the geometry to shared drawing
' helpers. Two unit conventions are mixed. DrawPitchLines and DrawCylinderEdges take lengths
' already divided by the part's Inch value together with the raw Scale. The Rev2 and Rev3 helpers
' take raw lengths with Scale divided by Inch. DrawParabolic reads module-level gear, sizing and
' assembly objects, and uses its Spur argument only to choose the pinion or gear path.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.Drawing.Graphics
Imports System.Drawing.Drawing2D
Partial Module DrawRoutines

    ''' <summary>
    ''' Draws the magenta parabola pair (overshoot curve, then drive-side curve) for one external
    ''' spur tooth. Tooth data comes from objSpurSizingp or objSpurSizingg and placement from
    ''' objAPSpurGear1 or objAPSpurGear2, not from c. From myAP only intBackLashDirection is read.
    ''' The rotation handed to DrawSpline2D is the sum of three terms: the mate compensate angle, a
    ''' tooth-centre offset epsilon, and half the backlash converted from arc-minutes to radians
    ''' with the sign of the backlash direction. Internal gears and racks draw nothing here.
    ''' </summary>
    Public Sub DrawParabolic(g As Graphics, ByVal c As Spur, ByVal myAP As AssyPosition, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)

        ' Width is one over the horizontal DPI. At 96 DPI that is 1/96 ≈ 0.0104 graphics units.
        ' The pen is disposed at the end of the Sub, after both branches.
        Dim myParabolicPen As Pen = New Pen(Color.Magenta, 1 / g.DpiX)

        ' DRAW BOTH PINION AND GEAR WHEEL PARABOLAS IN ONE BIG LOOP
        If c.IsPinion = True Then

            ' The pinion path tests objSpurGear1's kind rather than c's, so the module-level gear
            ' decides whether anything is drawn.
            If objSpurGear1.External_Internal_Rack = Spur.ExternalInternalRack.External Then

                ' Initialize the array for the XY Pinion parabola 
                Dim ptfParabolaPinionForwardXY() As PointF = Nothing

                ' Get Pinion tooth data     
                Dim t As Double, S As Double, V As Double, E As Double, U As Double
                Dim CompRD As Double
                ' The True first argument and the sizing method of objAPSpurGear2 select which
                ' critical-point data is read. The code then tests t, S and CompRD: if any of them
                ' is zero, both curves are skipped. E and U are never read in this method.
                objSpurSizingp.GetToothThicknessAtCriticalPoint(True, t, S, V, E, U, CompRD, objAPSpurGear2.intSpurSizingMethod)

                ' ONLY DRAW IF THERE IS PINION TOOTH DATA
                If Not CompRD = 0 And Not t = 0 And Not S = 0 Then

                    ' Get pinion tooth thickness center line angle in radians (also Pinion center line angle away from Gear in radians)
                    Dim sngEpsilonP_Rd As Single = Math.PI / objSpurGear1.intNumberOfTeeth

                    ' Is the eagle flying on the right side of the gear
                    If objAPSpurGear2.sngMateAngle = 0 Then
                    Else
                        ' FLIP SIDE FOR DOUBLE HELIX TOOTH GEARS
                        Dim THW As Short = CShort(objSpurGear1.intNumberOfTeeth / 4)
                        ' When the mate angle is non-zero, the pinion turns by a whole number of
                        ' tooth pitches, about a quarter revolution. CShort rounds N/4 to an
                        ' even-preferring integer. With N=20, THW=5 and the added angle is 5/20·2π
                        ' = π/2. With N=18, 4.5 rounds to 4, giving 4/18·2π ≈ 1.396 rad. The
                        ' backlash term computed next is arc-min/120·π/180 in radians, which is
                        ' half the backlash. For example, 6 arc-min gives 0.05°, about 0.000873
                        ' rad, multiplied by intBackLashDirection.
                        sngEpsilonP_Rd += (THW / objSpurGear1.intNumberOfTeeth * 2 * Math.PI)
                    End If

                    ' CONVERT BACKLASH ANGLE TO DECIMAL RADIANS AND ROTATE TOOTH FROM MATE BASELINE AND CHECK FOR BACKLASH DIRECTION                
                    Dim sngTant As Single = (objSpurGear1.dblBacklashArcMin / 120.0 * (Math.PI / 180) * myAP.intBackLashDirection)

                    ' DRAW UPPER BOUNCE
                    DrawSpline2D(g, myParabolicPen, objSpurSizingp.dblMyParabolaOvershoot, CompRD, 0, 0, 0, CSng(objAPSpurGear2.sngMateAngle), 0, 0, objAPSpurGear1.dblX, objAPSpurGear1.dblY, objAPSpurGear1.dblZ, CSng(objAPSpurGear1.sngMateCompensateAngle + sngEpsilonP_Rd + sngTant), sngEW, sngNS, Scale, 0.25, ptfParabolaPinionForwardXY, False)

                    ' FLIP LEFT AND RIGHT TO DRAW DRIVE SIDE
                    DrawSpline2D(g, myParabolicPen, objSpurSizingp.dblMyParabola, CompRD, 0, 0, 0, CSng(objAPSpurGear2.sngMateAngle), 0, 0, objAPSpurGear1.dblX, objAPSpurGear1.dblY, objAPSpurGear1.dblZ, CSng(objAPSpurGear1.sngMateCompensateAngle + sngEpsilonP_Rd + sngTant), sngEW, sngNS, Scale, 0.25, ptfParabolaPinionForwardXY, True)

                End If

            End If

        Else

            ' The gear path likewise tests objSpurGear2's kind, not c's.
            If objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.External Then

                ' INITIALIZE ARRAYS
                Dim ptfParabolaGearReversedXY() As PointF = Nothing

                ' Get Gear tooth data
                Dim m1 As Double, m2 As Double, m3 As Double, m4 As Double, m5 As Double
                Dim CompRC As Double
                ' This is the same call as on the pinion path but on objSpurSizingg. The outputs
                ' are tested against zero in the same way, using m1, m2 and CompRC; m3 to m5 are
                ' unused here.
                objSpurSizingg.GetToothThicknessAtCriticalPoint(True, m1, m2, m3, m4, m5, CompRC, objAPSpurGear2.intSpurSizingMethod)

                ' ONLY DRAW IF THERE IS TOOTH DATA
                If Not CompRC = 0 And Not m1 = 0 And Not m2 = 0 Then

                    ' Get gear tooth thickness center line starting angle in radians
                    Dim sngEpsilonC_Rd As Single = 0

                    ' Get gear tooth thickness center line ending angle in radians (also Gear tooth center line mate angle starting position in radians)
                    Dim dblMateGearRotationAngle_Rd As Double = objAPSpurGear2.sngMateCompensateAngle

                    ' Is the eagle flying on the right side of the gear
                    If objAPSpurGear2.sngMateAngle = 0 Then
                        ' RIGHT SIDE
                        sngEpsilonC_Rd = Math.PI / objSpurGear2.intNumberOfTeeth
                        ' When the mate angle is zero, the gear's starting angle depends on
                        ' tooth-count parity. When IsOdd reports true, the half-pitch value is
                        ' replaced by exactly π.
                        If IsOdd(objSpurGear2.intNumberOfTeeth) Then
                            ' Example: with N=21, epsilon becomes π, about 3.1416 rad, and the π/N
                            ' just computed is discarded.
                            sngEpsilonC_Rd = Math.PI
                        Else
                            ' Example: with N=20, epsilon becomes π − π/20 = 2.985 rad.
                            sngEpsilonC_Rd = -sngEpsilonC_Rd + Math.PI
                        End If
                    Else
                        ' LEFT SIDE
                        sngEpsilonC_Rd = -Math.PI / objSpurGear2.intNumberOfTeeth
                        ' When the mate angle is non-zero, the gear is stepped by a tooth count
                        ' that mixes both gears: half the gear's teeth minus a quarter of the
                        ' pinion's, rounded by CShort. Example: gear N=40 and pinion N=20 give THW
                        ' = 20 − 5 = 15.
                        Dim THW As Short = CShort(objSpurGear2.intNumberOfTeeth / 2 - objSpurGear1.intNumberOfTeeth / 4)
                        ' Continuing the example: 15/40·2π = 3π/4. Adding the earlier −π/40 gives
                        ' epsilon ≈ 2.278 rad.
                        sngEpsilonC_Rd += (THW / objSpurGear2.intNumberOfTeeth * 2 * Math.PI)
                    End If

                    ' CONVERT BACKLASH ANGLE TO DECIMAL RADIANS AND ROTATE TOOTH FROM MATE BASELINE AND CHECK FOR BACKLASH DIRECTION 
                    Dim sngTantY As Single = (objSpurGear2.dblBacklashArcMin / 120.0 * (Math.PI / 180) * myAP.intBackLashDirection)

                    ' Both branches make the same pair of DrawSpline2D calls, so the side choice
                    ' affects the drawing only through sngEpsilonC_Rd set above. Compared with the
                    ' pinion path, the gear passes its shaft angle in an earlier argument slot,
                    ' zero in the mate-angle slot, and its Y coordinate negated.
                    If objAPSpurGear2.sngMateAngle = 0 Then

                        ' DRAW UPPER BOUNCE
                        DrawSpline2D(g, myParabolicPen, objSpurSizingg.dblMyParabolaOvershoot, CompRC, 0, 0, objAPSpurGear2.dblSpurShaftAngle, 0, 0, 0, objAPSpurGear2.dblX, -objAPSpurGear2.dblY, objAPSpurGear2.dblZ, CSng(objAPSpurGear2.sngMateCompensateAngle + sngEpsilonC_Rd + sngTantY), sngEW, sngNS, Scale, 0.25, ptfParabolaGearReversedXY, False)

                        ' FLIP LEFT AND RIGHT TO DRAW DRIVE SIDE
                        DrawSpline2D(g, myParabolicPen, objSpurSizingg.dblMyParabola, CompRC, 0, 0, objAPSpurGear2.dblSpurShaftAngle, 0, 0, 0, objAPSpurGear2.dblX, -objAPSpurGear2.dblY, objAPSpurGear2.dblZ, CSng(objAPSpurGear2.sngMateCompensateAngle + sngEpsilonC_Rd + sngTantY), sngEW, sngNS, Scale, 0.25, ptfParabolaGearReversedXY, True)

                    Else

                        ' DRAW UPPER BOUNCE
                        DrawSpline2D(g, myParabolicPen, objSpurSizingg.dblMyParabolaOvershoot, CompRC, 0, 0, objAPSpurGear2.dblSpurShaftAngle, 0, 0, 0, objAPSpurGear2.dblX, -objAPSpurGear2.dblY, objAPSpurGear2.dblZ, CSng(objAPSpurGear2.sngMateCompensateAngle + sngEpsilonC_Rd + sngTantY), sngEW, sngNS, Scale, 0.25, ptfParabolaGearReversedXY, False)

                        ' FLIP LEFT AND RIGHT TO DRAW DRIVE SIDE
                        DrawSpline2D(g, myParabolicPen, objSpurSizingg.dblMyParabola, CompRC, 0, 0, objAPSpurGear2.dblSpurShaftAngle, 0, 0, 0, objAPSpurGear2.dblX, -objAPSpurGear2.dblY, objAPSpurGear2.dblZ, CSng(objAPSpurGear2.sngMateCompensateAngle + sngEpsilonC_Rd + sngTantY), sngEW, sngNS, Scale, 0.25, ptfParabolaGearReversedXY, True)

                    End If

                End If

            End If

        End If

        ' DISPOSE OF PARABOLIC PEN
        myParabolicPen.Dispose()

    End Sub

    ''' <summary>
    ''' This is the 3D outline of a spur gear, internal gear or rack. It matches DrawSpurCyclinder3d
    ''' except that, for external gears, every pitch-line, edge and ring-face call sits inside a
    ''' check that dblSpurCrossShaftAngle is zero. With any non-zero cross-shaft angle an external
    ''' gear draws nothing at all. Internal gears and racks are unaffected by that angle.
    ''' </summary>
    Public Sub DrawSpurCyclinder3dRev1(g As Graphics, ByVal c As Spur, ByVal myAP As AssyPosition, ByVal myFacePen As Pen, ByVal myTeethPen As Pen, ByVal Axis As Char, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)
        ' DRAW SPUR GEAR'S 3D CYCLINDER

        Dim sngInch As Single = c.Inch
        ' Y is negated once here and reused in the DrawPitchLines, DrawCylinderEdges and Rev2 ring
        ' calls. The Rev3 calls instead pick the sign of myAP.dblY themselves.
        Dim new_Y As Double = -myAP.dblY

        ' DRAW PITCH LINES
        If c.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
            ' Internal gears use the older DrawPitchLines convention: every length and X/Z is
            ' divided by sngInch and Scale is passed raw. For example, with sngInch = 2, a 40
            ' pitch diameter and 10 face width become 20 and ±2.5.
            DrawPitchLines(g, myTeethPen, c.dblPitchDiameter / sngInch, CSng(c.dblFaceWidth / 2 / sngInch), CSng(-c.dblFaceWidth / 2 / sngInch), sngEW, sngNS, myAP.dblX / sngInch, new_Y, myAP.dblZ / sngInch, c.dblHelicalAngle, c.Helix_Direction, CType(c.intNumberOfTeeth, Short), myAP.sngMateCompensateAngle, True, False, Scale)
        ElseIf c.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
            ' For a rack face, the lower Z bound is 0 instead of −FaceWidth/2, and the last
            ' Boolean is True, unlike the internal call above.
            DrawPitchLines(g, myTeethPen, c.dblPitchDiameter / sngInch, CSng(c.dblFaceWidth / 2 / sngInch), 0, sngEW, sngNS, myAP.dblX / sngInch, new_Y, myAP.dblZ / sngInch, c.dblHelicalAngle, c.Helix_Direction, CShort(c.intNumberOfTeeth), myAP.sngMateCompensateAngle, True, True, Scale)
        Else
            ' External gears go through DrawPitchLinesRev3, which takes raw lengths and
            ' Scale/sngInch. The mate compensate angle is negated here, whereas the internal and
            ' rack calls pass it unnegated.
            If myAP.dblSpurCrossShaftAngle = 0 Then
                ' A shaft angle of zero uses the negated Y. Any other shaft angle passes myAP.dblY
                ' unchanged, and the angle itself is also handed to the helper.
                If myAP.dblSpurShaftAngle = 0 Then
                    DrawPitchLinesRev3(g, myTeethPen, c.dblPitchDiameter, c.dblFaceWidth / 2, -c.dblFaceWidth / 2, sngEW, sngNS, myAP.dblX, -myAP.dblY, myAP.dblZ, c.dblHelicalAngle, c.Helix_Direction, CType(c.intNumberOfTeeth, Short), -myAP.sngMateCompensateAngle, True, myAP.dblSpurShaftAngle, Scale / sngInch)
                Else
                    DrawPitchLinesRev3(g, myTeethPen, c.dblPitchDiameter, c.dblFaceWidth / 2, -c.dblFaceWidth / 2, sngEW, sngNS, myAP.dblX, myAP.dblY, myAP.dblZ, c.dblHelicalAngle, c.Helix_Direction, CType(c.intNumberOfTeeth, Short), -myAP.sngMateCompensateAngle, True, myAP.dblSpurShaftAngle, Scale / sngInch)
                End If
            Else
            End If
        End If

        ' EXTERNAL GEAR - DRAW GEAR WHEEL TIP CIRCLE
        If c.External_Internal_Rack = Spur.ExternalInternalRack.External Then
            ' The tip circle and both face rings are drawn only when the cross-shaft angle is
            ' zero.
            If myAP.dblSpurCrossShaftAngle = 0 Then

                ' ONLY DRAWS TRUE FOR TOP VIEW
                If myAP.dblSpurShaftAngle = 0 Then
                    ' Shaft angle 0 uses the older edge helper with inch-divided values and no
                    ' rotation argument.
                    DrawCylinderEdges(g, myFacePen, Axis, c.dblMajorDiameter / sngInch, CSng(c.dblFaceWidth / 2 / sngInch), c.dblMajorDiameter / sngInch, CSng(-c.dblFaceWidth / 2 / sngInch), myAP.dblX / sngInch, new_Y, myAP.dblZ / sngInch, 0, sngEW, sngNS, Scale)
                Else

                    ' DRAWS SIDE VIEW
                    If myAP.dblSpurShaftAngle = 90 Then
                        ' At exactly 90° the edges get negated Y and negated Z, and zero in place
                        ' of the mate compensate angle.
                        DrawCylinderEdgesRev3(g, myFacePen, Axis, c.dblMajorDiameter, 0, 0, c.dblFaceWidth / 2, c.dblMajorDiameter, 0, 0, -c.dblFaceWidth / 2, myAP.dblX, -myAP.dblY, -myAP.dblZ, CSng(myAP.dblSpurShaftAngle), 0, sngEW, sngNS, Scale / sngInch)
                    Else
                        ' Any other non-zero shaft angle keeps Y positive, negates Z and passes
                        ' the mate compensate angle.
                        DrawCylinderEdgesRev3(g, myFacePen, Axis, c.dblMajorDiameter, 0, 0, c.dblFaceWidth / 2, c.dblMajorDiameter, 0, 0, -c.dblFaceWidth / 2, myAP.dblX, myAP.dblY, -myAP.dblZ, CSng(myAP.dblSpurShaftAngle), myAP.sngMateCompensateAngle, sngEW, sngNS, Scale / sngInch)
                    End If

                End If

                ' ADDITIONAL SHADING IF SPUR GEAR IS MACHINED FLAT FACED

                ' ONLY DRAWS TRUE FOR TOP VIEW
                ' 2ND SIDE
                DrawRingFace3dRev2(g, myFacePen, c.dblShadingID2ndSide(c), c.dblMajorDiameter, 0, 0, c.dblFaceWidth / 2, c.dblFaceWidth / 2, _
                                   False, 0, CSng(myAP.dblSpurShaftAngle), CSng(myAP.dblX), CSng(new_Y), CSng(myAP.dblZ), sngEW, sngNS, 60, Scale / sngInch, 0.25, True, objOptions.Shaded_Display_Near_Side.GetHashCode)

                ' 1ST SIDE
                DrawRingFace3dRev2(g, myFacePen, c.dblShadingID1stSide(c), c.dblMajorDiameter, 0, 0, -c.dblFaceWidth / 2, -c.dblFaceWidth / 2, _
                                   True, 0, CSng(myAP.dblSpurShaftAngle), CSng(myAP.dblX), CSng(new_Y), CSng(myAP.dblZ), sngEW, sngNS, 60, Scale / sngInch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)

            Else
            End If

            ' INTERNAL GEAR
        ElseIf c.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then

            ' ONLY DRAWS TRUE FOR TOP VIEW
            If (sngEW = 0 Or sngEW = 180) And (sngNS = 0 Or sngNS = 180) Then
                '   FILLS IN SOLID CENTER OF INTERNAL GEAR BY USING BLANK DIAMETER VALUE
                DrawRingFace3dRev2(g, myFacePen, c.dblBlankOD, c.dblBlankOD, 0, 0, -c.dblMidPlane, -c.dblMidPlane, _
                                   True, 0, 0, CSng(myAP.dblX), CSng(new_Y), CSng(myAP.dblZ), sngEW, sngNS, 60, Scale / sngInch, 0.25, True, objOptions.Shaded_Display_Near_Side.GetHashCode)
            Else
                '   FILLS 2D BLOCK VIEW AROUND INTERNAL GEAR TOP AND BOTTOM FACE
                DrawRingFace3dRev2(g, myFacePen, c.dblMinorDiameter, c.dblBlankOD, 0, 0, c.dblMidPlane, c.dblMidPlane, _
                                   True, 0, 0, CSng(myAP.dblX), CSng(new_Y), CSng(myAP.dblZ), sngEW, sngNS, 60, Scale / sngInch, 0.25, True, objOptions.Shaded_Display_Near_Side.GetHashCode)
                ' In a non-top view the blank is shown as two rings from the minor diameter out to
                ' the blank OD, at +MidPlane and −MidPlane. In a top view a single full-blank disc
                ' at −MidPlane is used instead.
                DrawRingFace3dRev2(g, myFacePen, c.dblMinorDiameter, c.dblBlankOD, 0, 0, -c.dblMidPlane, -c.dblMidPlane, _
                                   True, 0, 0, CSng(myAP.dblX), CSng(new_Y), CSng(myAP.dblZ), sngEW, sngNS, 60, Scale / sngInch, 0.25, True, objOptions.Shaded_Display_Near_Side.GetHashCode)
            End If

            ' DRAW GEAR WHEEL BLANK ID AND OD
            DrawCylinderEdges(g, myFacePen, Axis, c.dblBlankOD / sngInch, CSng(c.dblMidPlane / sngInch), c.dblBlankOD / sngInch, CSng(-c.dblMidPlane / sngInch), myAP.dblX / sngInch, new_Y, myAP.dblZ / sngInch, 0, sngEW, sngNS, Scale)

            ' REPORT RACK VIEW
        ElseIf c.External_Internal_Rack = Spur.ExternalInternalRack.Face Then

            ' DRAW RACK TOP SURFACE
            DrawRingFace3dRev2(g, myFacePen, c.dblPitchDiameter, c.dblPitchDiameter + c.dblFaceWidth * 2, 0, 0, c.dblAddendum, c.dblAddendum, _
                           False, 0, 0, CSng(myAP.dblX), CSng(new_Y), CSng(myAP.dblZ), sngEW, sngNS, 60, Scale / sngInch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)

            ' DRAW RACK PITCH PLANE
            DrawRingFace3dRev2(g, myFacePen, c.dblShadingID1stSide(c), c.dblPitchDiameter, 0, 0, -c.dblPitchDepthRack / 2, -c.dblPitchDepthRack / 2, _
                               False, 0, 0, CSng(myAP.dblX), CSng(new_Y), CSng(myAP.dblZ), sngEW, sngNS, 60, Scale / sngInch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)

            ' DRAW NEAR SIDES OF RACK
            DrawCylinderEdgesRev3(g, myFacePen, Axis, c.dblPitchDiameter + c.dblFaceWidth * 2, 0, 0, c.dblAddendum, c.dblPitchDiameter + c.dblFaceWidth * 2, 0, 0, -c.dblPitchDepthRack, myAP.dblX, myAP.dblY, -myAP.dblZ, CSng(myAP.dblSpurShaftAngle), myAP.sngMateCompensateAngle, sngEW, sngNS, Scale / sngInch)

            ' ADDITIONAL SHADING IF RACK IS MACHINED FLAT FACED
            DrawRingFace3dRev2(g, myFacePen, c.dblShadingID1stSide(c), c.dblPitchDiameter + c.dblFaceWidth * 2, 0, 0, -c.dblPitchDepthRack, -c.dblPitchDepthRack, _
                               True, 0, 0, CSng(myAP.dblX), CSng(new_Y), CSng(myAP.dblZ), sngEW, sngNS, 60, Scale / sngInch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)

            ' DRAW LEFT AND RIGHT SIDES OF RACK
            DrawCylinderEdgesRev3(g, myFacePen, Axis, c.dblPitchDiameter, 0, 0, c.dblAddendum, c.dblPitchDiameter, 0, 0, -c.dblPitchDepthRack / 2, myAP.dblX, myAP.dblY, -myAP.dblZ, CSng(myAP.dblSpurShaftAngle), myAP.sngMateCompensateAngle, sngEW, sngNS, Scale / sngInch)

        End If

    End Sub

    ''' <summary>
    ''' This is the spur-gear outline without the cross-shaft check. External gears always get pitch
    ''' lines, tip edges and both face rings, whatever dblSpurCrossShaftAngle holds.
    ''' </summary>
    Public Sub DrawSpurCyclinder3d(g As Graphics, ByVal c As Spur, ByVal myAP As AssyPosition, ByVal myFacePen As Pen, ByVal myTeethPen As Pen, ByVal Axis As Char, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)
        ' DRAW SPUR GEAR'S 3D CYCLINDER

        Dim sngInch As Single = c.Inch
        ' The negated Y is shared by the inch-divided helpers and the Rev2 ring faces. Rev3 calls
        ' choose the sign of dblY from the shaft angle.
        Dim new_Y As Double = -myAP.dblY

        ' DRAW PITCH LINES
        If c.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
            ' Lengths and X/Z are divided by sngInch for DrawPitchLines, and Scale stays raw.
            DrawPitchLines(g, myTeethPen, c.dblPitchDiameter / sngInch, CSng(c.dblFaceWidth / 2 / sngInch), CSng(-c.dblFaceWidth / 2 / sngInch), sngEW, sngNS, myAP.dblX / sngInch, new_Y, myAP.dblZ / sngInch, c.dblHelicalAngle, c.Helix_Direction, CType(c.intNumberOfTeeth, Short), myAP.sngMateCompensateAngle, True, False, Scale)
        ElseIf c.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
            DrawPitchLines(g, myTeethPen, c.dblPitchDiameter / sngInch, CSng(c.dblFaceWidth / 2 / sngInch), 0, sngEW, sngNS, myAP.dblX / sngInch, new_Y, myAP.dblZ / sngInch, c.dblHelicalAngle, c.Helix_Direction, CShort(c.intNumberOfTeeth), myAP.sngMateCompensateAngle, True, True, Scale)
        Else
            ' A shaft angle of zero gets the negated Y. Any other angle uses dblY as is. The mate
            ' compensate angle is negated for Rev3.
            If myAP.dblSpurShaftAngle = 0 Then
                DrawPitchLinesRev3(g, myTeethPen, c.dblPitchDiameter, c.dblFaceWidth / 2, -c.dblFaceWidth / 2, sngEW, sngNS, myAP.dblX, -myAP.dblY, myAP.dblZ, c.dblHelicalAngle, c.Helix_Direction, CType(c.intNumberOfTeeth, Short), -myAP.sngMateCompensateAngle, True, myAP.dblSpurShaftAngle, Scale / sngInch)
            Else
                DrawPitchLinesRev3(g, myTeethPen, c.dblPitchDiameter, c.dblFaceWidth / 2, -c.dblFaceWidth / 2, sngEW, sngNS, myAP.dblX, myAP.dblY, myAP.dblZ, c.dblHelicalAngle, c.Helix_Direction, CType(c.intNumberOfTeeth, Short), -myAP.sngMateCompensateAngle, True, myAP.dblSpurShaftAngle, Scale / sngInch)
            End If
        End If

        ' EXTERNAL GEAR - DRAW GEAR WHEEL TIP CIRCLE
        If c.External_Internal_Rack = Spur.ExternalInternalRack.External Then
            ' The top-view edge path uses the inch-divided helper. Otherwise Rev3 draws rotated
            ' edges by the shaft angle.
            If myAP.dblSpurShaftAngle = 0 Then
                DrawCylinderEdges(g, myFacePen, Axis, c.dblMajorDiameter / sngInch, CSng(c.dblFaceWidth / 2 / sngInch), c.dblMajorDiameter / sngInch, CSng(-c.dblFaceWidth / 2 / sngInch), myAP.dblX / sngInch, new_Y, myAP.dblZ / sngInch, 0, sngEW, sngNS, Scale)
            Else
                ' A 90° shaft angle drops the mate compensate angle and flips Y. Other angles keep
                ' Y positive. Both negate Z.
                If myAP.dblSpurShaftAngle = 90 Then
                    DrawCylinderEdgesRev3(g, myFacePen, Axis, c.dblMajorDiameter, 0, 0, c.dblFaceWidth / 2, c.dblMajorDiameter, 0, 0, -c.dblFaceWidth / 2, myAP.dblX, -myAP.dblY, -myAP.dblZ, CSng(myAP.dblSpurShaftAngle), 0, sngEW, sngNS, Scale / sngInch)
                Else
                    DrawCylinderEdgesRev3(g, myFacePen, Axis, c.dblMajorDiameter, 0, 0, c.dblFaceWidth / 2, c.dblMajorDiameter, 0, 0, -c.dblFaceWidth / 2, myAP.dblX, myAP.dblY, -myAP.dblZ, CSng(myAP.dblSpurShaftAngle), myAP.sngMateCompensateAngle, sngEW, sngNS, Scale / sngInch)
                End If
            End If
            ' ADDITIONAL SHADING IF SPUR GEAR IS MACHINED FLAT FACED

            ' ONLY DRAWS TRUE FOR TOP VIEW
            ' 2ND SIDE
            DrawRingFace3dRev2(g, myFacePen, c.dblShadingID2ndSide(c), c.dblMajorDiameter, 0, 0, c.dblFaceWidth / 2, c.dblFaceWidth / 2, _
                               False, 0, CSng(myAP.dblSpurShaftAngle), CSng(myAP.dblX), CSng(new_Y), CSng(myAP.dblZ), sngEW, sngNS, 60, Scale / sngInch, 0.25, True, objOptions.Shaded_Display_Near_Side.GetHashCode)

            ' 1ST SIDE
            DrawRingFace3dRev2(g, myFacePen, c.dblShadingID1stSide(c), c.dblMajorDiameter, 0, 0, -c.dblFaceWidth / 2, -c.dblFaceWidth / 2, _
                               True, 0, CSng(myAP.dblSpurShaftAngle), CSng(myAP.dblX), CSng(new_Y), CSng(myAP.dblZ), sngEW, sngNS, 60, Scale / sngInch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)

            ' INTERNAL GEAR
        ElseIf c.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then

            ' ONLY DRAWS TRUE FOR TOP VIEW
            If (sngEW = 0 Or sngEW = 180) And (sngNS = 0 Or sngNS = 180) Then
                '   FILLS IN SOLID CENTER OF INTERNAL GEAR BY USING BLANK DIAMETER VALUE
                DrawRingFace3dRev2(g, myFacePen, c.dblBlankOD, c.dblBlankOD, 0, 0, -c.dblMidPlane, -c.dblMidPlane, _
                                   True, 0, 0, CSng(myAP.dblX), CSng(new_Y), CSng(myAP.dblZ), sngEW, sngNS, 60, Scale / sngInch, 0.25, True, objOptions.Shaded_Display_Near_Side.GetHashCode)
            Else
                '   FILLS 2D BLOCK VIEW AROUND INTERNAL GEAR TOP AND BOTTOM FACE
                DrawRingFace3dRev2(g, myFacePen, c.dblMinorDiameter, c.dblBlankOD, 0, 0, c.dblMidPlane, c.dblMidPlane, _
                                   True, 0, 0, CSng(myAP.dblX), CSng(new_Y), CSng(myAP.dblZ), sngEW, sngNS, 60, Scale / sngInch, 0.25, True, objOptions.Shaded_Display_Near_Side.GetHashCode)
                ' The second ring repeats the first at −MidPlane, so the top and bottom faces of
                ' the internal blank are both filled. The test above treats a view as top only
                ' when each of EW and NS is exactly 0 or 180.
                DrawRingFace3dRev2(g, myFacePen, c.dblMinorDiameter, c.dblBlankOD, 0, 0, -c.dblMidPlane, -c.dblMidPlane, _
                                   True, 0, 0, CSng(myAP.dblX), CSng(new_Y), CSng(myAP.dblZ), sngEW, sngNS, 60, Scale / sngInch, 0.25, True, objOptions.Shaded_Display_Near_Side.GetHashCode)
            End If

            ' DRAW GEAR WHEEL BLANK ID AND OD
            DrawCylinderEdges(g, myFacePen, Axis, c.dblBlankOD / sngInch, CSng(c.dblMidPlane / sngInch), c.dblBlankOD / sngInch, CSng(-c.dblMidPlane / sngInch), myAP.dblX / sngInch, new_Y, myAP.dblZ / sngInch, 0, sngEW, sngNS, Scale)

            ' REPORT RACK VIEW
        ElseIf c.External_Internal_Rack = Spur.ExternalInternalRack.Face Then

            ' DRAW RACK TOP SURFACE
            DrawRingFace3dRev2(g, myFacePen, c.dblPitchDiameter, c.dblPitchDiameter + c.dblFaceWidth * 2, 0, 0, c.dblAddendum, c.dblAddendum, _
                           False, 0, 0, CSng(myAP.dblX), CSng(new_Y), CSng(myAP.dblZ), sngEW, sngNS, 60, Scale / sngInch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)

            ' DRAW RACK PITCH PLANE
            DrawRingFace3dRev2(g, myFacePen, c.dblShadingID1stSide(c), c.dblPitchDiameter, 0, 0, - c.dblPitchDepthRack / 2, - c.dblPitchDepthRack / 2, _
                               False, 0, 0, CSng(myAP.dblX), CSng(new_Y), CSng(myAP.dblZ), sngEW, sngNS, 60, Scale / sngInch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)

            ' DRAW NEAR SIDES OF RACK
            DrawCylinderEdgesRev3(g, myFacePen, Axis, c.dblPitchDiameter + c.dblFaceWidth * 2, 0, 0, c.dblAddendum, c.dblPitchDiameter + c.dblFaceWidth * 2, 0, 0, -c.dblPitchDepthRack, myAP.dblX, myAP.dblY, -myAP.dblZ, CSng(myAP.dblSpurShaftAngle), myAP.sngMateCompensateAngle, sngEW, sngNS, Scale / sngInch)

            ' ADDITIONAL SHADING IF RACK IS MACHINED FLAT FACED
            DrawRingFace3dRev2(g, myFacePen, c.dblShadingID1stSide(c), c.dblPitchDiameter + c.dblFaceWidth * 2, 0, 0, -c.dblPitchDepthRack, -c.dblPitchDepthRack, _
                               True, 0, 0, CSng(myAP.dblX), CSng(new_Y), CSng(myAP.dblZ), sngEW, sngNS, 60, Scale / sngInch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)

            ' DRAW LEFT AND RIGHT SIDES OF RACK
            DrawCylinderEdgesRev3(g, myFacePen, Axis, c.dblPitchDiameter, 0, 0, c.dblAddendum, c.dblPitchDiameter, 0, 0, -c.dblPitchDepthRack / 2, myAP.dblX, myAP.dblY, -myAP.dblZ, CSng(myAP.dblSpurShaftAngle), myAP.sngMateCompensateAngle, sngEW, sngNS, Scale / sngInch)

        End If

    End Sub

    ''' <summary>
    ''' Draws an external spline as pitch lines, a tip-circle cylinder and, outside top views, two
    ''' face rings. Every length and X/Y/Z is divided by sngInch and Scale is passed raw. Unlike the
    ''' spur and internal-spline routines, Y is not negated here.
    ''' </summary>
    Public Sub DrawExtSplineCyclinder3d(g As Graphics, ByVal c As SplineExternal, ByVal myAP As AssyPosition, ByVal myFacePen As Pen, ByVal myTeethPen As Pen, ByVal Axis As Char, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)
        ' DRAW SPLINE GEAR'S 3D CYCLINDER
        Dim sngSINNS As Single = CSng(-Math.Sin(sngNS * (Math.PI / 180)))
        Dim sngCOSNS As Single = CSng(Math.Cos(sngNS * (Math.PI / 180)))
        Dim xc As Single, yc As Single
        xc = CSng(Math.Sin(sngEW * (Math.PI / 180)))
        yc = CSng(Math.Cos(sngEW * (Math.PI / 180)))

        ' SET INCH
        Dim sngInch As Single = c.Inch

        ' DRAW EXTERNAL SPLINE PITCH LINES
        If Not c.Standard = SplineInherit.InternationalStandard.SAE Then
            ' SAE splines skip pitch lines entirely. The rest are drawn with zero helix angle and
            ' right-hand direction.
            DrawPitchLines(g, myTeethPen, c.dblPitchDiameter / sngInch, CSng(c.dblFaceWidth / 2 / sngInch), CSng(-c.dblFaceWidth / 2 / sngInch), sngEW, sngNS, myAP.dblX / sngInch, myAP.dblY / sngInch, myAP.dblZ / sngInch, 0, HelixDirection.Right_Hand, CType(c.intNumberOfTeeth, Short), myAP.sngMateCompensateAngle, True, False, Scale)
        End If

        ' DRAW EXTERNAL SPLINE GEAR TIP CIRCLE
        DrawCylinderEdges(g, myFacePen, Axis, c.dblMajorDiameter / sngInch, CSng(c.dblFaceWidth / 2 / sngInch), c.dblMajorDiameter / sngInch, CSng(-c.dblFaceWidth / 2 / sngInch), myAP.dblX / sngInch, myAP.dblY / sngInch, myAP.dblZ / sngInch, 0, sngEW, sngNS, Scale)

        ' ID is never assigned, so it keeps VB's default of 0, and both face rings start from an
        ' inner diameter of 0.
        Dim ID As Double

        ' EXTERNAL SPLINE - SECOND CALL TO FILL IN FRONT AND BACK FACE ON CYCLINDER 
        ' FILL IN SIDES WITH ANOTHER SET OF 4 LINES FORMING NEW ELLIPSES OR CIRCLES
        ' (WILL INGNORE TOP VIEW)

        If (sngEW = 0 Or sngEW = 180) And (sngNS = 0 Or sngNS = 180) Then

        Else

            ' Front face at +MidPlane. It differs from the next call only in the sign of Z and in
            ' its first Boolean argument.
            DrawRingFace3dRev2(g, myFacePen, ID / sngInch, c.dblMajorDiameter / sngInch, 0, 0, c.dblMidPlane / sngInch, c.dblMidPlane / sngInch, _
                               False, 0, 0, CSng(myAP.dblX / sngInch), CSng(myAP.dblY / sngInch), CSng(myAP.dblZ / sngInch), sngEW, sngNS, 60, Scale, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
            ' Back face at −MidPlane. In a top view, where EW and NS are each 0 or 180, both rings
            ' are skipped and only the tip circle remains.
            DrawRingFace3dRev2(g, myFacePen, ID / sngInch, c.dblMajorDiameter / sngInch, 0, 0, -c.dblMidPlane / sngInch, -c.dblMidPlane / sngInch, _
                               True, 0, 0, CSng(myAP.dblX / sngInch), CSng(myAP.dblY / sngInch), CSng(myAP.dblZ / sngInch), sngEW, sngNS, 60, Scale, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)

        End If

    End Sub

    ''' <summary>
    ''' Draws an internal spline as pitch lines, filled faces and blank edges. Every length and
    ''' coordinate is divided by sngInch with raw Scale, and Y is negated in every call.
    ''' </summary>
    Public Sub DrawIntSplineCyclinder3d(g As Graphics, ByVal c As SplineInternal, ByVal myAP As AssyPosition, ByVal myFacePen As Pen, ByVal myTeethPen As Pen, ByVal Axis As Char, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)
        ' DRAW INTERNAL SPLINE GEAR'S 3D CYCLINDER

        Dim sngSINNS As Single = CSng(-Math.Sin(sngNS * (Math.PI / 180)))
        Dim sngCOSNS As Single = CSng(Math.Cos(sngNS * (Math.PI / 180)))
        Dim xc As Single, yc As Single
        xc = CSng(Math.Sin(sngEW * (Math.PI / 180)))
        yc = CSng(Math.Cos(sngEW * (Math.PI / 180)))

        ' SET INCH
        Dim sngInch As Single = c.Inch

        ' The pitch-line diameter defaults to the pitch diameter.
        Dim diaPitch As Double = c.dblPitchDiameter
        ' SAE internal splines substitute the nominal diameter. Unlike the external spline, they
        ' still get pitch lines.
        If c.Standard = SplineInherit.InternationalStandard.SAE Then
            diaPitch = c.dblDiameterNominalSAE
        End If

        ' Helix angle 0 and right-hand direction make straight pitch lines.
        DrawPitchLines(g, myTeethPen, diaPitch / sngInch, CSng(c.dblFaceWidth / 2 / sngInch), CSng(-c.dblFaceWidth / 2 / sngInch), sngEW, sngNS, myAP.dblX / sngInch, -myAP.dblY / sngInch, myAP.dblZ / sngInch, 0, HelixDirection.Right_Hand, CType(c.intNumberOfTeeth, Short), myAP.sngMateCompensateAngle, True, False, Scale)

        ' A top view fills one solid disc at +MidPlane spanning the blank diameter.
        If (sngEW = 0 Or sngEW = 180) And (sngNS = 0 Or sngNS = 180) Then

            '   FILLS IN SOLID CENTER OF INTERNAL GEAR BY USING BLANK DIAMETER VALUE
            DrawRingFace3dRev2(g, myFacePen, c.dblBlankDiameter / sngInch, c.dblBlankDiameter / sngInch, 0, 0, c.dblMidPlane / sngInch, c.dblMidPlane / sngInch, _
                               False, 0, 0, CSng(myAP.dblX / sngInch), CSng(-myAP.dblY / sngInch), CSng(myAP.dblZ / sngInch), sngEW, sngNS, 60, Scale, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)

        Else

            '   FILLS 2D BLOCK VIEW AROUND INTERNAL GEAR TOP AND BOTTOM FACE
            DrawRingFace3dRev2(g, myFacePen, c.dblMinorDiameter / sngInch, c.dblBlankDiameter / sngInch, 0, 0, c.dblMidPlane / sngInch, c.dblMidPlane / sngInch, _
                               False, 0, 0, CSng(myAP.dblX / sngInch), CSng(-myAP.dblY / sngInch), CSng(myAP.dblZ / sngInch), sngEW, sngNS, 60, Scale, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
            ' Outside top views, rings from the minor diameter to the blank diameter are drawn at
            ' +MidPlane and −MidPlane. The second uses True for the first Boolean.
            DrawRingFace3dRev2(g, myFacePen, c.dblMinorDiameter / sngInch, c.dblBlankDiameter / sngInch, 0, 0, -c.dblMidPlane / sngInch, -c.dblMidPlane / sngInch, _
                               True, 0, 0, CSng(myAP.dblX / sngInch), CSng(-myAP.dblY / sngInch), CSng(myAP.dblZ / sngInch), sngEW, sngNS, 60, Scale, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)


        End If

        ' DRAW INTERNAL SPLINE GEAR BLANK ID AND OD
        DrawCylinderEdges(g, myFacePen, Axis, c.dblBlankDiameter / sngInch, CSng(c.dblMidPlane / sngInch), c.dblBlankDiameter / sngInch, CSng(-c.dblMidPlane / sngInch), myAP.dblX / sngInch, -myAP.dblY / sngInch, myAP.dblZ / sngInch, 0, sngEW, sngNS, Scale)

    End Sub

    ''' <summary>
    ''' Draws a plain axis-aligned cylinder from OD, ID and two Z values, with coordinates and Scale
    ''' used exactly as given and no inch division. The sine and cosine values computed first are
    ''' not used by any call below.
    ''' </summary>
    Public Sub DrawCyclinder3d(g As Graphics, ByVal OD As Double, ByVal ID As Double, ByVal Z1 As Double, ByVal Z2 As Double, ByVal XC As Double, ByVal YC As Double, ByVal ZC As Double, ByVal myFacePen As Pen, ByVal Axis As Char, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Scale As Single)
        ' DRAW AXIS ALIGNED 3D CYCLINDER - LOGIC HERE SETUP FOR INCHES FOR END MILL SHAFT DIAMETERS
        Dim sngSINNS As Single = CSng(-Math.Sin(sngNS * (Math.PI / 180)))
        Dim sngCOSNS As Single = CSng(Math.Cos(sngNS * (Math.PI / 180)))
        Dim sngSINEW As Single, sngCOSEW As Single
        sngSINEW = CSng(Math.Sin(sngEW * (Math.PI / 180)))
        sngCOSEW = CSng(Math.Cos(sngEW * (Math.PI / 180)))

        ' DRAW EXTERNAL SPLINE GEAR TIP CIRCLE
        If (sngEW = 0 Or sngEW = 180) And (sngNS = 0 Or sngNS = 180) Then
            ' A top view draws one ring spanning Z1 to Z2 with the final Boolean False.
            DrawRingFace3dRev2(g, myFacePen, OD, ID, 0, 0, Z1, Z2, _
                               True, 0, 0, CSng(XC), CSng(YC), CSng(ZC), sngEW, sngNS, 60, Scale, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
        Else
            ' Outside top views, this first ring is identical to the top-view one.
            DrawRingFace3dRev2(g, myFacePen, OD, ID, 0, 0, Z1, Z2, _
                               True, 0, 0, CSng(XC), CSng(YC), CSng(ZC), sngEW, sngNS, 60, Scale, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
            ' The added ring repeats the previous call with only the final Boolean set to True.
            DrawRingFace3dRev2(g, myFacePen, OD, ID, 0, 0, Z1, Z2, _
                               True, 0, 0, CSng(XC), CSng(YC), CSng(ZC), sngEW, sngNS, 60, Scale, 0.25, True, objOptions.Shaded_Display_Near_Side.GetHashCode)
        End If

        ' Side edges run at diameter OD from Z1 to Z2. Z is narrowed to Single while X, Y and Z
        ' centres stay Double.
        DrawCylinderEdges(g, myFacePen, Axis, OD, CSng(Z1), OD, CSng(Z2), XC, YC, ZC, 0, sngEW, sngNS, Scale)

    End Sub

End Module
