Imports GearTrax.TG.Spur
Imports Hasp
Imports System.Math
Imports GearTrax.TG
Imports System.Reflection

Partial Friend Module Formulas

    ''' <summary>
    ''' Fills Involute with one row per profile point, starting at row 1. Column 1 holds the roll
    ''' length along the base circle and column 2 holds an angle in radians. On return, intStep is
    ''' one past the last row written. Special tooth forms, tip relief and tip radii are handed to
    ''' other routines, and this one then exits at once.
    ''' </summary>
    Public Sub GetInvoluteArray(ByVal S As Object, ByRef Involute(,) As Double, ByRef intStep As Integer, _
    ByVal AddendumFactor As Double, ByVal sngShrinkage As Single, ByVal dblDrop As Double, ByRef Pass As Boolean, _
    ByVal myMaterialCondition As MaterialCondition)


        ' Only spur gears are dispatched here. S is late-bound, so the member reads below resolve
        ' at run time and a type lacking them raises there.
        If TypeOf S Is Spur Then
            ' External spurs whose standard lies in the PGT1..PGT4 range take the PGT path, with
            ' the material condition read from S instead of from the argument.
            If S.Gear_Standard >= Spur.Standards.PGT1_Tooth_Form And S.Gear_Standard <= Spur.Standards.PGT4_Tooth_Form And S.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                GetInvoluteArrayPGT(S, Involute, intStep, _
                                    AddendumFactor, sngShrinkage, CType(S.Material_Condition, MaterialCondition), Pass)
                Exit Sub
            Else
                Dim objS As Spur
                objS = CType(S, Spur)

                If objS.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                    ' For external spurs, tip relief wins over a tip radius. A radius of 0.001 or
                    ' less counts as none and falls through to the plain involute below.
                    If objS.Modification_Profile_APL_Type Then
                        GetInvoluteArrayWithTipRelief(S, Involute, intStep, AddendumFactor, sngShrinkage, dblDrop, Pass, myMaterialCondition)
                        Exit Sub
                    ElseIf objS.dblToothTipRadius > 0.001 Then
                        GetInvoluteArrayWithTipRadiusSpur(S, Involute, intStep, AddendumFactor, sngShrinkage, dblDrop, Pass, myMaterialCondition)
                        Exit Sub
                    End If
                End If

            End If
        End If

        Dim dblPitchDia, dblMinorDiameter, dblBaseDia, dblPressureAngle, dblPressureAngleRad As Double
        Dim dblRootRadius, dblDedendum, dblAddendumExt, dblDiaPitch As Double
        Dim intTeeth As Integer
        Dim blnInternal As Boolean
        Dim dblSideAngle, dblCurAngle, ii As Double
        Dim dblAddendum As Double

        ' Diameters grow with shrinkage by (1 + sngShrinkage) while the fillet radius shrinks by
        ' (1 - sngShrinkage); with 0.02, a 2.000 pitch diameter becomes 2.040.
        dblPitchDia = S.dblPitchDiameter * (1 + sngShrinkage)
        dblMinorDiameter = S.dblminordiameter * (1 + sngShrinkage)
        dblBaseDia = S.dblBaseDiameter * (1 + sngShrinkage)
        ' The pressure angle is adjusted through its cosine, and dblPressureAngleRad holds that
        ' cosine, not radians: cos(20°)=0.9397 times 1.02 gives 0.9585, which ArcCos turns back
        ' into about 16.6°.
        dblPressureAngleRad = Cos(S.dblPressureAngle * PIOVER180) * (1 + sngShrinkage)
        dblPressureAngle = ArcCos(dblPressureAngleRad) / PIOVER180
        dblRootRadius = S.dblFilletRadius * (1 - sngShrinkage)
        dblDedendum = S.dblDedendum * (1 + sngShrinkage)
        If TypeOf S Is SplineInternal Then
            Dim objSplineInt As SplineInternal
            objSplineInt = CType(S, SplineInternal)
            ' For internal splines, the dedendum is rebuilt from the major diameter the options
            ' select: a maximum of 2.600 with pitch 2.500 gives (2.600 − 2.500)/2 = 0.050, which
            ' is then scaled by shrinkage.
            Select Case objOptions.Component_Creation_Major_Diameter_Int

                Case Options.MMCmajorDia.Use_Average_Major_Diameter
                    dblDedendum = ((((objSplineInt.dblMajorDiameterMax + objSplineInt.dblMajorDiameterMin) / 2.0) - _
                                    objSplineInt.dblPitchDiameter) / 2.0)
                Case Options.MMCmajorDia.Use_Maximum_Major_Diameter
                    dblDedendum = ((objSplineInt.dblMajorDiameterMax - objSplineInt.dblPitchDiameter) / 2.0)
                Case Options.MMCmajorDia.Use_Minimum_Major_Diameter
                    dblDedendum = ((objSplineInt.dblMajorDiameterMin - objSplineInt.dblPitchDiameter) / 2.0)
            End Select
            dblDedendum *= (1 + sngShrinkage)
        ElseIf TypeOf S Is SplineExternal Then
            Dim objSplineEXT As SplineExternal
            objSplineEXT = CType(S, SplineExternal)
            ' A tip radius above 0.001 sends external splines to their own routine.
            If objSplineEXT.dblToothTipRadius > 0.001 Then
                GetInvoluteArrayWithTipRadiusSplineEXT(objSplineEXT, Involute, intStep, AddendumFactor, sngShrinkage, dblDrop, Pass)
                Exit Sub
            Else
                ' For external splines the sign is flipped so that a minor diameter below pitch
                ' gives a positive dedendum: minor 2.400 and pitch 2.500 give −(2.400 − 2.500)/2 =
                ' 0.050.
                dblDedendum = (objSplineEXT.dblPitchDiameter - dblMinorDiameter) / 2
                Select Case objOptions.Component_Creation_Minor_Diameter_Ext
                    Case Options.MMCminorDia.Use_Average_Minor_Diameter
                        dblDedendum = -((((objSplineEXT.dblMinorDiameterMax + objSplineEXT.dblMinorDiameterMin) / 2) - _
                                         objSplineEXT.dblPitchDiameter) / 2)
                    Case Options.MMCminorDia.Use_Maximum_Minor_Diameter
                        dblDedendum = -((objSplineEXT.dblMinorDiameterMax - objSplineEXT.dblPitchDiameter) / 2)
                    Case Options.MMCminorDia.Use_Minimum_Minor_Diameter
                        dblDedendum = -((objSplineEXT.dblMinorDiameterMin - objSplineEXT.dblPitchDiameter) / 2)
                End Select
                dblDedendum *= (1 + sngShrinkage)
            End If

        End If

        dblAddendum = S.dblAddendum * AddendumFactor * (1 + sngShrinkage)
        ' When either spline gage flag is set, the addendum is lengthened by 10%.
        If DefaultGTX.objSplineEXT.Spline_Gages_EXT Or DefaultGTX.objSplineINT.Spline_Gages_INT Then dblAddendum *= 1.1

        intTeeth = S.intNumberOfTeeth
        dblDiaPitch = S.dblDiametralPitch / (1 + sngShrinkage)

        If TypeOf S Is Spur Then
            If S.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                blnInternal = True
            End If
        ElseIf TypeOf S Is SplineInternal Then
            blnInternal = True
        End If

        ' Pass is set only here. It stays True even if the zero base diameter check below exits
        ' early.
        Pass = True

        ' For spurs, twice the hob protuberance divided by the cosine of the unshrunk pressure
        ' angle is taken off the space width; other types keep 0.
        Dim hob_protux2 As Double = 0
        If TypeOf S Is Spur Then
            hob_protux2 = (S.dblHobProtuberance * 2) / Cos(S.dblpressureangle * PIOVER180)
        End If
        ' Despite its name, dblSideAngle holds a linear space width on the pitch circle. For gears
        ' it is the circular pitch minus the tooth thickness for the chosen condition, shrunk,
        ' less protuberance, plus twice the drop: 0.3927 − 0.1963 = 0.1964 with no shrinkage,
        ' protuberance or drop.
        If TypeOf S Is SplineInternal Then
            dblSideAngle = S.dblSpaceWidth
        ElseIf TypeOf S Is SplineExternal Then
            dblSideAngle = S.dblSpaceWidthBasic
        Else
            Select Case myMaterialCondition
                Case MaterialCondition.Maximum_Material_Condition
                    dblSideAngle = ((((S.dblCirclePitch - S.dblToothThickness) * ((1 - sngShrinkage))) - (hob_protux2)) + dblDrop * 2.0)
                Case MaterialCondition.Minimum_Material_Condition
                    dblSideAngle = ((((S.dblCirclePitch - S.dblToothThicknessMinimumTransverse) * ((1 - sngShrinkage))) - (hob_protux2)) + dblDrop * 2.0)
                Case MaterialCondition.Average_Material_Condition
                    dblSideAngle = ((((S.dblCirclePitch - ((S.dblToothThickness + S.dblToothThicknessMinimumTransverse) / 2)) * (1 - sngShrinkage))) - (hob_protux2)) + dblDrop * 2.0
            End Select
        End If

        Dim dblTipDiameter As Double
        ' While a model or gage is being built, the tip is pushed past nominal (2.0, 2.1, 2.5 or
        ' 1.9 times the addendum). Otherwise the smaller of GetInvoluteTipDiameter and pitch plus
        ' twice the addendum is used.
        If frmGearTrax.blnCreatingModel = True Or DefaultGTX.objSplineEXT.Spline_Gages_EXT Or DefaultGTX.objSplineINT.Spline_Gages_INT Then
            If blnInternal Then
                dblTipDiameter = (dblAddendum * 2.0 + dblPitchDia)
            Else
                If dblAddendum > 0.0 Then
                    If DefaultGTX.objSplineEXT.Spline_Gages_EXT Or DefaultGTX.objSplineINT.Spline_Gages_INT Then
                        dblTipDiameter = (dblAddendum * 2.5 + dblPitchDia)
                    Else
                        dblTipDiameter = (dblAddendum * 2.1 + dblPitchDia)
                    End If
                Else
                    dblTipDiameter = (dblAddendum * 1.9 + dblPitchDia)
                End If
            End If
        Else
            Dim dia As Double
            dia = GetInvoluteTipDiameter(S)
            dblTipDiameter = (dblAddendum * 2.0 + dblPitchDia)
            If dia < dblTipDiameter Then
                dblTipDiameter = dia
            End If
        End If


        Dim dblToothHalf, dblAngReduction, dblThickness As Double
        ' sin(pressure angle)·PD/2 equals the roll length from the base tangency to the pitch
        ' point. Dividing by the base circumference and multiplying by 360 gives the roll angle
        ' there in degrees.
        dblToothHalf = (Sin(dblPressureAngle * PIOVER180) * dblPitchDia) * 0.5
        ' A zero base diameter would divide by zero in every roll-angle conversion, so the routine
        ' leaves without writing rows.
        If dblBaseDia = 0 Then Exit Sub
        dblThickness = dblToothHalf / (Math.PI * dblBaseDia) * 360.0

        Dim int2 As Integer
        Dim dblL2, dblRadians2, dblA2, dblKnot As Double
        If blnInternal Then
            ' For internal teeth the tip limit is rebuilt. The code takes the roll length at
            ' radius PD/2 − root radius + dedendum, adds the root radius, and converts back to a
            ' radius with sqrt(l² + rb²). This replaces the tip diameter chosen above.
            dblKnot = Sqrt(((dblPitchDia / 2.0 - dblRootRadius + dblDedendum) ^ 2) - ((dblBaseDia / 2.0) ^ 2))
            dblKnot = dblKnot + dblRootRadius
            dblKnot = Sqrt((dblKnot ^ 2) + ((dblBaseDia / 2.0) ^ 2))
            dblTipDiameter = dblKnot * 2.0
            dblAddendumExt = dblKnot - (dblPitchDia / 2.0)

            ' dblCurAngle rotates the profile so it crosses the pitch circle at half the space
            ' width: half space in degrees, plus or minus (roll angle − pressure angle). Example:
            ' PD 2.000 and space 0.1571 give a 4.5° half space; at 20° that difference is 0.854°,
            ' so an external gear gets −(4.5 − 0.854) = −3.646°.
            dblCurAngle = ((dblSideAngle / 2.0 / (Math.PI * dblPitchDia)) * 360.0) - dblPressureAngle + dblThickness
        Else
            dblCurAngle = ((dblSideAngle / 2.0 / (Math.PI * dblPitchDia)) * 360.0) + dblPressureAngle - dblThickness
            dblCurAngle = -dblCurAngle
            dblAddendumExt = dblDedendum
        End If


        Dim dblRootAngle As Double
        dblRootAngle = 0.0
        ' If the base circle lies above the circle where the fillet meets the flank, the profile
        ' starts at the base circle with zero roll. Otherwise it starts at a computed roll angle.
        If dblBaseDia > (dblPitchDia - (2 * (dblAddendumExt - dblRootRadius))) Then
            dblRootAngle = 0.0
        Else
            If blnInternal Then
                If dblBaseDia < dblMinorDiameter Then
                    ' For internal teeth the start is the roll length at the minor diameter, or
                    ' zero when the base circle is not inside it.
                    dblL2 = Sqrt(((dblMinorDiameter / 2.0) ^ 2) - ((dblBaseDia / 2.0) ^ 2))
                Else
                    dblL2 = 0
                End If

                ' The start is trimmed 2% while a component or model is being created and 1%
                ' otherwise.
                If CreatingNewComponent Or frmGearTrax.blnCreatingModel Then
                    dblL2 = dblL2 * 0.98
                Else
                    dblL2 = dblL2 * 0.99
                End If
                dblRootAngle = ((dblL2 / (dblBaseDia * Math.PI)) * 360.0)
            Else
                ' External start: the roll length at radius PD/2 − (dblAddendumExt − root radius),
                ' minus the root radius, converted to degrees. dblAddendumExt holds the dedendum
                ' on this path.
                dblL2 = Sqrt(((dblPitchDia / 2.0 - (dblAddendumExt - dblRootRadius)) ^ 2) - ((dblBaseDia / 2.0) ^ 2))
                dblL2 = dblL2 - dblRootRadius
                dblRootAngle = ((dblL2 / (dblBaseDia * Math.PI)) * 360.0)
            End If
        End If

        If blnInternal Then
            ' Both branches compute the same value. atan(sqrt(dt² − db²)/db) is the pressure angle
            ' at the tip, and its sine times dt/2 is the tip roll length, which becomes the tip
            ' roll angle dblAngReduction.
            dblRadians2 = Atan(Sqrt(((dblTipDiameter ^ 2) - (dblBaseDia ^ 2))) / dblBaseDia)
            dblRadians2 /= PIOVER180
            dblToothHalf = (Sin(dblRadians2 * PIOVER180) * dblTipDiameter) / 2.0
            dblA2 = ((dblToothHalf / (Math.PI * dblBaseDia)) * 360.0)
            dblAngReduction = dblA2
        Else
            dblRadians2 = Atan(Sqrt(((dblTipDiameter ^ 2) - (dblBaseDia ^ 2))) / dblBaseDia)
            dblRadians2 /= PIOVER180
            dblToothHalf = (Sin(dblRadians2 * PIOVER180) * dblTipDiameter) / 2.0
            dblA2 = ((dblToothHalf / (Math.PI * dblBaseDia)) * 360.0)
            dblAngReduction = dblA2
        End If


        intStep = 1
        Dim dblPitch, dblStart, dblEnd As Double
        ' The segment count depends only on the precision option: 6 while smoothing during a mouse
        ' drag, else 10, 20, 40 or 80. Bevel and other types get the same values.
        If TypeOf S Is Bevel Then
            If blnMouseDownSmoothing Then
                int2 = 6
            Else
                Select Case objOptions.Involute_Precision
                    Case Options.InvolutePrecision.Low
                        int2 = 10
                    Case Options.InvolutePrecision.Medium
                        int2 = 20
                    Case Options.InvolutePrecision.High
                        int2 = 40
                    Case Options.InvolutePrecision.Very_High
                        int2 = 80
                End Select
            End If
        Else
            If blnMouseDownSmoothing Then
                int2 = 6
            Else
                Select Case objOptions.Involute_Precision
                    Case Options.InvolutePrecision.Low
                        int2 = 10
                    Case Options.InvolutePrecision.Medium
                        int2 = 20
                    Case Options.InvolutePrecision.High
                        int2 = 40
                    Case Options.InvolutePrecision.Very_High
                        int2 = 80
                End Select
            End If
        End If

        If blnInternal Then
            If CreatingNewComponent Or DefaultGTX.objSplineEXT.Spline_Gages_EXT Or DefaultGTX.objSplineINT.Spline_Gages_INT Then
                ' Internal roots start 5% lower when a component or gage is being created.
                dblRootAngle *= 0.95
            End If
            ' The step divides the span from the root roll angle to the tip roll angle into int2
            ' equal parts.
            dblPitch = (-dblRootAngle + dblAngReduction) / int2
        Else
            dblPitch = (-dblRootAngle + dblAngReduction) / int2
        End If
        dblStart = dblRootAngle
        dblEnd = dblAngReduction + 0.001
        ' The counter is clamped to the tip on the last step, so the final row lies on the tip.
        ' For example, root 5°, tip 25° and int2 10 give 2° steps and 11 rows, leaving intStep at
        ' 12. Involute must therefore accept row index int2 + 1.
        For ii = dblStart To dblEnd Step dblPitch
            If ii > dblAngReduction - dblPitch Then ii = dblAngReduction
            ' Column 1 turns the roll angle back into roll length along the base circle. Column 2
            ' is the roll angle less the rotation offset, in radians.
            Involute(intStep, 1) = ((Math.PI * dblBaseDia) * ii / 360.0)
            Involute(intStep, 2) = (ii - dblCurAngle) * PIOVER180
            intStep = intStep + 1
        Next

    End Sub

    ''' <summary>
    ''' Builds the profile for PGT tooth forms from the unshrunk values of S, writing the same row
    ''' layout and intStep convention as GetInvoluteArray. On external spurs it adds a
    ''' clearance-based angle shift over the part of the flank near the tip.
    ''' </summary>
    Public Sub GetInvoluteArrayPGT(ByVal S As Object, ByRef Involute(,) As Double, ByRef intStep As Integer, _
        ByVal AddendumFactor As Double, ByVal dblShrinkage As Double, ByVal myMaterialCondition As MaterialCondition, _
        ByRef Pass As Boolean)

        Dim halfp, cosp, inchdp As Double
        Dim dblRadians, dblPressureAngle, dblRadians2 As Double
        Dim dblPitchDiameter, dblAddendum, dblDedendum As Double
        Dim dblFilletRadius, dblBaseCircleDiameter As Double
        Dim ang_pr_ax As Double
        Dim crang2 As Double
        Dim ang_tooth_pr, ang_tooth_ax, temp_var As Double
        Dim ang_crv_ax2, ang_tip As Double
        Dim n_r, n_rb, n_ang As Double
        Dim gap, dblRadians3 As Double
        Dim tooth_half As Double
        Dim Involute_Tip As Double
        Dim ang_base As Double
        Dim NewArray(2, 30) As Double


        dblPitchDiameter = S.dblPitchDiameter
        dblAddendum = S.dblAddendum
        dblDedendum = S.dblDedendum
        dblFilletRadius = S.dblFilletRadius
        dblPressureAngle = S.dblPressureAngle
        dblBaseCircleDiameter = S.dblBaseDiameter
        inchdp = S.dblNormalPitch
        gap = 0.0
        ' As in the main routine, model creation runs the tip past nominal (2.05 times the
        ' addendum). Otherwise the smaller of GetInvoluteTipDiameter and nominal is used.
        If frmGearTrax.blnCreatingModel Then
            Involute_Tip = (dblAddendum * 2.05 + dblPitchDiameter)
        Else
            Dim dia As Double
            dia = GetInvoluteTipDiameter(S)
            Involute_Tip = (dblAddendum * 2.0 + dblPitchDiameter)
            If dia < Involute_Tip Then
                Involute_Tip = dia
            End If
        End If


        ' dblRadians is the roll angle at the pitch circle in degrees, despite its name.
        halfp = (Sin(dblPressureAngle * PIOVER180) * dblPitchDiameter) * 0.5
        dblRadians = (halfp / (Math.PI * dblBaseCircleDiameter)) * 360.0

        ' Only spurs set the tooth offset and the half-tooth term; other types leave both at 0.
        Select Case True
            Case TypeOf S Is Spur
                With CType(S, Spur)
                    If .External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                        ' Internal
                        ang_tooth_ax = dblRadians - dblPressureAngle + (90 / (inchdp * dblPitchDiameter / .Inch))
                        tooth_half = .dblToothThicknessNormal - (.dblPitchDiameter * Math.PI / .intNumberOfTeeth / 2)
                    Else
                        ' External
                        ang_tooth_ax = (90 / (inchdp * dblPitchDiameter / .Inch)) ' 09-28-2010 This eq works for Grind In Place.
                        ang_tooth_ax = -(ang_tooth_ax + dblPressureAngle - dblRadians)
                        Select Case .Material_Condition
                            Case MaterialCondition.Maximum_Material_Condition
                                ' tooth_half is half the circular pitch less the tooth thickness
                                ' for the material condition. Its angle atan(tooth_half/PD) is
                                ' later removed from the offset.
                                tooth_half = (.dblPitchDiameter * Math.PI / .intNumberOfTeeth / 2) - .dblToothThicknessNormal
                            Case MaterialCondition.Minimum_Material_Condition
                                tooth_half = (.dblPitchDiameter * Math.PI / .intNumberOfTeeth / 2) - .dblToothThicknessMinimum
                            Case MaterialCondition.Average_Material_Condition
                                tooth_half = (.dblPitchDiameter * Math.PI / .intNumberOfTeeth / 2) - ((.dblToothThicknessNormal + .dblToothThicknessMinimum) / 2)
                        End Select
                    End If
                End With
        End Select

        ' gap is still 0 here, so ang_tooth_pr is 0 and only ang_crv_ax2 changes the offset.
        ang_tooth_pr = Atan(gap / 1 / dblPitchDiameter) / PIOVER180
        ang_crv_ax2 = Atan(tooth_half / dblPitchDiameter) / PIOVER180
        ang_tooth_ax = ang_tooth_ax - ang_tooth_pr - ang_crv_ax2

        ' The start roll angle follows the same rule as the main routine. Internal forms use the
        ' roll length at radius PD/2 − dedendum, or zero if the base circle is outside it.
        ' External forms use the roll length at PD/2 − (dedendum − fillet), less the fillet
        ' radius.
        If dblBaseCircleDiameter > (dblPitchDiameter - (2 * (dblDedendum - dblFilletRadius))) Then
            ang_base = 0.0
        Else
            Dim priorcompany As Double

            Select Case True
                Case TypeOf S Is Spur
                    If S.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                        If dblBaseCircleDiameter / 2 < (dblPitchDiameter / 2) - dblDedendum Then
                            priorcompany = Sqrt(((dblPitchDiameter / 2) - dblDedendum) ^ 2 - (dblBaseCircleDiameter / 2) ^ 2)
                        Else
                            priorcompany = 0
                        End If
                        gap = priorcompany
                        ang_base = (gap / (dblBaseCircleDiameter * Math.PI)) * 360
                    Else ' External
                        priorcompany = Sqrt(((dblPitchDiameter / 2) - (dblDedendum - dblFilletRadius)) ^ 2 - (dblBaseCircleDiameter / 2) ^ 2)
                        gap = priorcompany - dblFilletRadius
                        ang_base = (gap / (dblBaseCircleDiameter * Math.PI)) * 360
                    End If

                Case TypeOf S Is SplineExternal
                    priorcompany = Sqrt(((dblPitchDiameter / 2) - (dblDedendum - dblFilletRadius)) ^ 2 - (dblBaseCircleDiameter / 2) ^ 2)
                    gap = priorcompany - dblFilletRadius
                    ang_base = (gap / (dblBaseCircleDiameter * Math.PI)) * 360

                Case TypeOf S Is SplineInternal
                    If dblBaseCircleDiameter / 2 < (dblPitchDiameter / 2) - dblDedendum Then
                        priorcompany = Sqrt(((dblPitchDiameter / 2) - dblDedendum) ^ 2 - (dblBaseCircleDiameter / 2) ^ 2)
                    Else
                        priorcompany = 0
                    End If
                    gap = priorcompany
                    ang_base = (gap / (dblBaseCircleDiameter * Math.PI)) * 360

            End Select


        End If

        ' Only spurs compute the tip pressure angle here; ang_tip is the roll angle at
        ' Involute_Tip.
        If TypeOf S Is Spur Then ang_pr_ax = Atan(Sqrt((Involute_Tip + 0.0 * S.Inch) ^ 2 - dblBaseCircleDiameter ^ 2) / dblBaseCircleDiameter) / PIOVER180
        dblRadians3 = Sin(ang_pr_ax * PIOVER180) * Involute_Tip / 2
        dblRadians3 = (dblRadians3 / (Math.PI * dblBaseCircleDiameter)) * 360
        ang_tip = dblRadians3
        ' cosp is a diameter (1/inchdp)·Inch below the tip, and crang2 is the roll angle at it. On
        ' external spurs it marks where the plain flank ends and the clearance-shifted part
        ' begins.
        cosp = Involute_Tip - ((1.0 / inchdp) * S.Inch)
        Try
            ang_pr_ax = Atan(Sqrt(cosp ^ 2 - dblBaseCircleDiameter ^ 2) / dblBaseCircleDiameter) / PIOVER180
        Catch ex As Exception
        End Try
        dblRadians2 = Sin(ang_pr_ax * PIOVER180) * cosp / 2
        dblRadians2 = (dblRadians2 / (Math.PI * dblBaseCircleDiameter)) * 360
        crang2 = dblRadians2
        intStep = 1

        Select Case True
            Case TypeOf S Is Spur
                If S.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                    ' Internal spurs use a single pass from the start angle in 0.5° steps, with no
                    ' clamp to the tip.
                    For n_ang = ang_base To ang_tip Step 0.5
                        Involute(intStep, 1) = (Math.PI * dblBaseCircleDiameter * n_ang / 360.0)
                        Involute(intStep, 2) = (n_ang - ang_tooth_ax) * PIOVER180
                        intStep = intStep + 1
                    Next
                Else ' External
                    ' External spurs run the plain flank in 1° steps up to crang2, with the last
                    ' point clamped onto it.
                    For n_ang = ang_base To crang2
                        If n_ang > crang2 - 1 Then n_ang = crang2
                        Involute(intStep, 1) = (Math.PI * dblBaseCircleDiameter * n_ang / 360.0)
                        Involute(intStep, 2) = (n_ang - ang_tooth_ax) * PIOVER180
                        intStep = intStep + 1
                    Next
                    For n_ang = crang2 To ang_tip Step 0.5
                        If n_ang > ang_tip - 0.5 Then n_ang = ang_tip
                        n_r = (Math.PI * dblBaseCircleDiameter * n_ang / 360.0)
                        ' n_rb is the radius reached at roll length n_r, and gap is its height
                        ' above the cosp circle. PGT_Clearance returns a linear shift for that
                        ' height; dividing by the circumference 2π·n_rb and multiplying by 360
                        ' turns it into degrees added to the angle.
                        n_rb = Sqrt((n_r ^ 2) + ((dblBaseCircleDiameter / 2) ^ 2))
                        gap = n_rb - (cosp / 2)
                        temp_var = PGT_Clearance(gap, (4 * S.Inch) / inchdp, 20)
                        ang_tooth_pr = temp_var / (n_rb * 2 * Math.PI) * 360
                        Involute(intStep, 1) = (Math.PI * dblBaseCircleDiameter * n_ang / 360.0)
                        Involute(intStep, 2) = (n_ang - ang_tooth_ax + ang_tooth_pr) * PIOVER180
                        intStep = intStep + 1
                    Next
                End If

            ' Splines use a 1° pass from the start angle to crang2, then a 0.5° pass that starts
            ' again at the start angle and runs to ang_tip, with the last point clamped to it.
            Case TypeOf S Is SplineInternal, TypeOf S Is SplineExternal
                For n_ang = ang_base To crang2
                    If n_ang > crang2 - 1 Then n_ang = crang2
                    Involute(intStep, 1) = (Math.PI * dblBaseCircleDiameter * n_ang / 360.0)
                    Involute(intStep, 2) = (n_ang - ang_tooth_ax) * PIOVER180
                    intStep = intStep + 1
                Next
                For n_ang = ang_base To ang_tip Step 0.5
                    If n_ang > ang_tip - 1 Then n_ang = ang_tip
                    Involute(intStep, 1) = (Math.PI * dblBaseCircleDiameter * n_ang / 360.0)
                    Involute(intStep, 2) = (n_ang - ang_tooth_ax) * PIOVER180
                    intStep = intStep + 1
                Next
        End Select

    End Sub

End Module
