' Computes assembly-position values that depend on a mated part: the operating center distance
' between a spur gear and its named mate, and the maximum effective and actual clearances between
' an external and an internal spline. Each calculation first finds the mate, through
' Formulas.GetAPbyName for gears and through GetMySplineMateAP for splines. When no suitable mate
' is found, it returns 0 or the sentinel 999999. The string spline properties format the numeric
' ones with strDecimals and LengthUnits and replace the sentinel with readable text. The center
' distance is cached in m_dblCenterDistanceSpur, and that stored value is returned unchanged while
' blnUpdatingCenterDistance is True.
Imports System.ComponentModel

Partial Public Class AssyPosition

    ''' <summary>
    ''' Hidden from property grids. For spur components the getter recalculates on every read unless
    ''' an update is in progress. For any other component it returns whatever was last stored
    ''' through the setter or a completed calculation.
    ''' </summary>
    <Browsable(False)>
    Public Property dblCenterDistanceSpur As Double

        Get

            If TypeOf objComponent Is Spur Then
                ' While an update is in progress, the stored value is returned as is, so a value
                ' just written through the setter is not replaced by a recalculation.
                If blnUpdatingCenterDistance = True Then
                    Return m_dblCenterDistanceSpur
                Else
                    Dim Gear1Pre As Double, Gear2Pre As Double, PressureAnglexInvolute As Double
                    Dim dblTempPD As Double, dblMateBacklash As Double, dblTempBacklash As Double
                    ' objMate is typed Object, so every member read from it is late-bound and is
                    ' resolved only at run time.
                    Dim objMate As Object
                    Dim CD As Double

                    Dim objTempSpur As Spur
                    objTempSpur = DirectCast(objComponent, Spur)

                    objMate = Nothing

                    'get the mate gear
                    If strMate = "" Or strMate = "None" Then
                        ' Inside a Get accessor, assigning to the property name sets the return
                        ' value. This exit therefore returns 0 and leaves m_dblCenterDistanceSpur
                        ' untouched, and the same holds for the other early exits below.
                        dblCenterDistanceSpur = 0 'no mate selected
                        Exit Property
                    Else
                        Dim objTempMateAP As AssyPosition

                        objTempMateAP = Formulas.GetAPbyName(strMate)
                        If objTempMateAP Is Nothing Then
                            objMate = Nothing
                        Else
                            objMate = objTempMateAP.objComponent
                        End If

                    End If

                    ' A name that matches no assembly position ends here with 0.
                    If objMate Is Nothing Then 'mate gear was not found
                        dblCenterDistanceSpur = 0
                        Exit Property
                    End If

                    ' Only spur-to-spur pairs are calculated; a mate of any other component type
                    ' yields 0.
                    If Not TypeOf objMate Is Spur Then
                        dblCenterDistanceSpur = 0
                        Exit Property
                    End If

                    Gear1Pre = objTempSpur.dblPressureAngle * (Math.PI / 180)

                    ' Only the Gear mate type is calculated; other mate types reach the final Else
                    ' and return 0. The branches are tried in order: an external mate with this
                    ' gear as rack, then a rack mate with this gear external, then an internal
                    ' gear on either side, and otherwise the external-pair formula, which also
                    ' receives rack-to-rack pairs.
                    If intMateType = MateType.Gear Then
                        If objMate.External_Internal_Rack = Spur.ExternalInternalRack.External And objTempSpur.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                            Gear1Pre = objMate.dblPressureAngle * (Math.PI / 180)
                            ' inv(α) = tan α − α, with the mate's pressure angle α in radians.
                            PressureAnglexInvolute = Math.Tan(Gear1Pre) - Gear1Pre

                            ' The standard of this gear decides the rule for both gears. Under DIN
                            ' 867, each thickness-plus-backlash sum has the upper tooth thickness
                            ' allowance removed. That allowance is first divided by 1000 and by
                            ' the cosine of the helix angle, then scaled by Inch/25.4. Afterwards
                            ' the sum is divided by Inch, as in the ANSI case.
                            If objTempSpur.Gear_Standard = Spur.Standards.DIN_867 Then
                                dblMateBacklash = (objMate.dblToothThickness + objMate.dblBacklash - (((objMate.intDINUpperToothThicknessAllowance / 1000) / Math.Cos(objMate.dblhelicalangle * (Math.PI / 180))) / 25.4 * objMate.Inch)) / objMate.inch
                                dblTempBacklash = (objTempSpur.dblToothThickness + objTempSpur.dblBacklash - (((objTempSpur.intDINUpperToothThicknessAllowance / 1000) / Math.Cos(objTempSpur.dblHelicalAngle * (Math.PI / 180))) / 25.4 * objTempSpur.Inch)) / objTempSpur.Inch
                            Else 'ANSI
                                dblMateBacklash = (objMate.dblToothThickness + objMate.dblBacklash) / objMate.inch 'MM/Inch
                                dblTempBacklash = (objTempSpur.dblToothThickness + objTempSpur.dblBacklash) / objTempSpur.inch 'MM/Inch
                            End If

                            ' Operating involute: inv αw = inv α + (P·(s1+s2) − π)/N. In this
                            ' pairing N is the mate's tooth count alone, and the pitch radius
                            ' below is the mate's N/(2P).
                            Gear2Pre = PressureAnglexInvolute + (((objTempSpur.dblDiametralPitch * (dblMateBacklash + dblTempBacklash) - Math.PI) / objMate.intNumberOfTeeth))
                            dblTempPD = objMate.intNumberOfTeeth / (2 * objMate.dblDiametralPitch)
                            PressureAnglexInvolute = Formulas.Involute(Gear2Pre)
                            ' Center distance is cos α / cos αw times the pitch radius, converted
                            ' from inches by this gear's Inch factor. The result of
                            ' Formulas.Involute on the involute sum is used as the operating angle
                            ' in radians.
                            CD = Math.Cos(objMate.dblPressureAngle * (Math.PI / 180)) / Math.Cos(PressureAnglexInvolute) * dblTempPD * objTempSpur.inch
                        ElseIf objMate.External_Internal_Rack = Spur.ExternalInternalRack.Rack And objTempSpur.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                            Gear1Pre = objMate.dblPressureAngle * (Math.PI / 180)
                            PressureAnglexInvolute = Math.Tan(Gear1Pre) - Gear1Pre

                            If objTempSpur.Gear_Standard = Spur.Standards.DIN_867 Then
                                dblMateBacklash = (objMate.dblToothThickness + objMate.dblBacklash - (((objMate.intDINUpperToothThicknessAllowance / 1000) / Math.Cos(objMate.dblhelicalangle * (Math.PI / 180))) / 25.4 * objMate.Inch)) / objMate.inch
                                dblTempBacklash = (objTempSpur.dblToothThickness + objTempSpur.dblBacklash - (((objTempSpur.intDINUpperToothThicknessAllowance / 1000) / Math.Cos(objTempSpur.dblHelicalAngle * (Math.PI / 180))) / 25.4 * objTempSpur.Inch)) / objTempSpur.Inch
                            Else 'ANSI
                                dblMateBacklash = (objMate.dblToothThickness + objMate.dblBacklash) / objMate.inch 'MM/Inch
                                dblTempBacklash = (objTempSpur.dblToothThickness + objTempSpur.dblBacklash) / objTempSpur.inch 'MM/Inch
                            End If

                            Gear2Pre = PressureAnglexInvolute + (((objTempSpur.dblDiametralPitch * (dblMateBacklash + dblTempBacklash) - Math.PI) / objMate.intNumberOfTeeth))
                            dblTempPD = objMate.intNumberOfTeeth / (2 * objMate.dblDiametralPitch)
                            PressureAnglexInvolute = Formulas.Involute(Gear2Pre)
                            CD = Math.Cos(objMate.dblPressureAngle * (Math.PI / 180)) / Math.Cos(PressureAnglexInvolute) * dblTempPD * objTempSpur.inch
                        ElseIf objMate.External_Internal_Rack = Spur.ExternalInternalRack.Internal Or objTempSpur.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                            Dim dblExternalToothThick As Double, dblInternalToothThick As Double
                            Dim shtExternalTeeth As Short, shtInternalTeeth As Short


                            ' Whichever gear is internal supplies dblInternalToothThick and
                            ' shtInternalTeeth, and the other gear supplies the external values,
                            ' so the formulas after this block do not depend on which side is
                            ' internal. If both gears are internal, the mate is treated as the
                            ' internal one.
                            If objMate.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                                If objTempSpur.Gear_Standard = Spur.Standards.DIN_867 Then
                                    dblExternalToothThick = (objTempSpur.dblToothThickness + objTempSpur.dblBacklash - ((objTempSpur.intDINUpperToothThicknessAllowance / 1000) / Math.Cos(objMate.dblhelicalangle * (Math.PI / 180))) / 25.4 * objTempSpur.Inch) / objTempSpur.Inch
                                    dblInternalToothThick = (objMate.dblToothThickness + objMate.dblBacklash - (((objMate.intDINUpperToothThicknessAllowance / 1000) / Math.Cos(objTempSpur.dblHelicalAngle * (Math.PI / 180))) / 25.4 * objMate.Inch)) / objMate.inch
                                Else 'ANSI
                                    dblExternalToothThick = (objTempSpur.dblToothThickness + objTempSpur.dblBacklash) / objTempSpur.inch 'MM/Inch
                                    dblInternalToothThick = (objMate.dblToothThickness + objMate.dblBacklash) / objMate.inch 'MM/Inch
                                End If
                                shtExternalTeeth = objTempSpur.intNumberOfTeeth
                                shtInternalTeeth = objMate.intNumberOfTeeth
                            Else
                                If objTempSpur.Gear_Standard = Spur.Standards.DIN_867 Then
                                    dblInternalToothThick = (objTempSpur.dblToothThickness + objTempSpur.dblBacklash - ((objTempSpur.intDINUpperToothThicknessAllowance / 1000) / Math.Cos(objMate.dblhelicalangle * (Math.PI / 180))) / 25.4 * objTempSpur.Inch) / objTempSpur.inch
                                    dblExternalToothThick = (objMate.dblToothThickness + objMate.dblBacklash - (((objMate.intDINUpperToothThicknessAllowance / 1000) / Math.Cos(objTempSpur.dblHelicalAngle * (Math.PI / 180))) / 25.4 * objMate.Inch)) / objMate.inch
                                Else 'ANSI
                                    dblInternalToothThick = (objTempSpur.dblToothThickness + objTempSpur.dblBacklash) / objTempSpur.inch 'MM/Inch
                                    dblExternalToothThick = (objMate.dblToothThickness + objMate.dblBacklash) / objMate.inch 'MM/Inch
                                End If
                                shtInternalTeeth = objTempSpur.intNumberOfTeeth
                                shtExternalTeeth = objMate.intNumberOfTeeth
                            End If
                            Gear1Pre = objMate.dblPressureAngle * (Math.PI / 180)
                            PressureAnglexInvolute = Math.Tan(Gear1Pre) - Gear1Pre
                            ' For an internal pair, the correction is divided by the tooth-count
                            ' difference and subtracted from inv α instead of added.
                            Gear2Pre = PressureAnglexInvolute - ((objMate.dblDiametralPitch * (dblInternalToothThick + dblExternalToothThick) - Math.PI) / (shtInternalTeeth - shtExternalTeeth))
                            PressureAnglexInvolute = Formulas.Involute(Gear2Pre)
                            ' Example: 60 internal and 20 external teeth at P = 10 give dblTempPD
                            ' = (60 − 20)/(2·10) = 2. Equal tooth counts make this and the
                            ' correction above divide by zero.
                            dblTempPD = (shtInternalTeeth - shtExternalTeeth) / (2 * objMate.dblDiametralPitch)
                            CD = Math.Cos(objMate.dblPressureAngle * (Math.PI / 180)) / Math.Cos(PressureAnglexInvolute) * dblTempPD * objTempSpur.inch
                        Else 'both external
                            Gear1Pre = objMate.dblPressureAngle * (Math.PI / 180)
                            PressureAnglexInvolute = Math.Tan(Gear1Pre) - Gear1Pre

                            If objTempSpur.Gear_Standard = Spur.Standards.DIN_867 Then
                                dblMateBacklash = (objMate.dblToothThickness + objMate.dblBacklash - (((objMate.intDINUpperToothThicknessAllowance / 1000) / Math.Cos(objMate.dblhelicalangle * (Math.PI / 180))) / 25.4 * objMate.Inch)) / objMate.inch
                                dblTempBacklash = (objTempSpur.dblToothThickness + objTempSpur.dblBacklash - (((objTempSpur.intDINUpperToothThicknessAllowance / 1000) / Math.Cos(objTempSpur.dblHelicalAngle * (Math.PI / 180))) / 25.4 * objTempSpur.Inch)) / objTempSpur.Inch
                            Else 'ANSI
                                dblMateBacklash = (objMate.dblToothThickness + objMate.dblBacklash) / objMate.inch 'MM/Inch
                                dblTempBacklash = (objTempSpur.dblToothThickness + objTempSpur.dblBacklash) / objTempSpur.inch 'MM/Inch
                            End If

                            ' Example: 20 and 40 teeth at P = 10, each with ANSI thickness 0.15708
                            ' and no backlash, Inch 1. P·(s1+s2) = 3.1416, so the correction is 0
                            ' and Gear2Pre stays inv(α). dblTempPD = 60/(2·10) = 3.
                            Gear2Pre = PressureAnglexInvolute + ((objTempSpur.dblDiametralPitch * (dblMateBacklash + dblTempBacklash) - Math.PI) / (objMate.intNumberOfTeeth + objTempSpur.intNumberOfTeeth))
                            dblTempPD = (objMate.intNumberOfTeeth + objTempSpur.intNumberOfTeeth) / (2 * objTempSpur.dblDiametralPitch)
                            PressureAnglexInvolute = Formulas.Involute(Gear2Pre)
                            CD = Math.Cos(objTempSpur.dblPressureAngle * (Math.PI / 180)) / Math.Cos(PressureAnglexInvolute) * dblTempPD * objTempSpur.inch
                        End If
                    Else
                        dblCenterDistanceSpur = 0
                        Exit Property
                    End If

                    ' Only a completed calculation updates the cache.
                    m_dblCenterDistanceSpur = CD
                End If
            Else
            End If
            ' Non-spur components reach this line directly and get the stored value unchanged.
            Return m_dblCenterDistanceSpur
        End Get
        Set(value As Double)
            m_dblCenterDistanceSpur = value
        End Set
    End Property


    ''' <summary>
    ''' Whether a number or "n/a" is shown depends on Default1.objActiveComponent, not on this
    ''' position's own component.
    ''' </summary>
    <Category("Spline Tolerances ANSI")> _
    <Description("Defines the Maximum Effective Clearance.  This is a read only value per the selected class.")>
    Public ReadOnly Property Clearance_Effective_Maximum As String
        Get
            If (TypeOf Default1.objActiveComponent Is SplineInternal) Or (TypeOf Default1.objActiveComponent Is SplineExternal) Then
                ' The format string is strDecimals followed by LengthUnits. A formatted value
                ' beginning with 999999 is taken as the no-mate sentinel from
                ' dblMaxEffectiveClearance and is replaced with text.
                Clearance_Effective_Maximum = Format(dblMaxEffectiveClearance, strDecimals & LengthUnits)
                If Left(Clearance_Effective_Maximum, 6) = "999999" Then
                    Clearance_Effective_Maximum = "no mating spline"
                End If
            Else
                Clearance_Effective_Maximum = "n/a"
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMaxEffectiveClearance As Double
        Get
            Dim Sp1 As SplineExternal = Nothing
            Dim Sp2 As SplineInternal = Nothing

            ' With no mating position, the sentinel 999999 is returned, which
            ' Clearance_Effective_Maximum shows as "no mating spline".
            Dim APMate As AssyPosition = GetMySplineMateAP()

            If APMate Is Nothing Then Return 999999

            ' Roles are fixed by type, whichever spline this position holds. The internal spline
            ' gives the maximum effective space width, and the external spline gives the minimum
            ' effective tooth thickness.
            If TypeOf objComponent Is SplineExternal Then
                Sp1 = objComponent
                If TypeOf APMate.objComponent Is SplineInternal Then
                    Sp2 = APMate.objComponent
                    ' Each value is divided by its own Inch factor to reach a common unit, and the
                    ' difference is scaled by the external spline's Inch. Example: width 0.1000
                    ' with Inch 1 and thickness 2.413 with Inch 25.4 give (0.1000 − 0.0950) × 25.4
                    ' = 0.127.
                    Return ((Sp2.dblMaxEffectiveSpaceWidth / Sp2.Inch) - (Sp1.dblMinEffectiveToothThickness / Sp1.Inch)) * Sp1.Inch
                Else
                    'no mate, therefore not to spec
                    Return 999999
                End If
            ElseIf TypeOf objComponent Is SplineInternal Then
                ' This mirrors the external case. A mate of the same spline kind counts as no mate
                ' and returns the sentinel.
                Sp2 = objComponent
                If TypeOf APMate.objComponent Is SplineExternal Then
                    Sp1 = APMate.objComponent
                    Return ((Sp2.dblMaxEffectiveSpaceWidth / Sp2.Inch) - (Sp1.dblMinEffectiveToothThickness / Sp1.Inch)) * Sp1.Inch
                Else
                    'no mate, therefore not to spec
                    Return 999999
                End If
            Else
                ' Non-spline components return 0 rather than the sentinel, so the formatted text
                ' shows 0, not "no mating spline".
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Formats dblMaxActualToothClearance the same way as Clearance_Effective_Maximum, including
    ''' the 999999 text replacement and the "n/a" case decided by the active component.
    ''' </summary>
    <Category("Spline Tolerances ANSI")> _
    <Description("Defines the Maximum Actual Clearance.  This is a read only value per the selected class.")>
    Public ReadOnly Property Clearance_Actual_Maximum As String
        Get
            If (TypeOf Default1.objActiveComponent Is SplineInternal) Or (TypeOf Default1.objActiveComponent Is SplineExternal) Then
                Clearance_Actual_Maximum = Format(dblMaxActualToothClearance, strDecimals & LengthUnits)
                If Left(Clearance_Actual_Maximum, 6) = "999999" Then
                    Clearance_Actual_Maximum = "no mating spline"
                End If
            Else
                Clearance_Actual_Maximum = "n/a"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Uses the same mate lookup, sentinel and unit handling as dblMaxEffectiveClearance, but with
    ''' actual rather than effective space width and tooth thickness.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblMaxActualToothClearance As Double
        Get

            Dim Sp1 As SplineExternal = Nothing
            Dim Sp2 As SplineInternal = Nothing

            Dim APMate As AssyPosition = GetMySplineMateAP()

            If APMate Is Nothing Then Return 999999


            If TypeOf objComponent Is SplineExternal Then
                Sp1 = objComponent
                If TypeOf APMate.objComponent Is SplineInternal Then
                    Sp2 = APMate.objComponent
                    ' Largest actual clearance: the internal maximum actual space width minus the
                    ' external minimum actual tooth thickness, in the external spline's units.
                    Return ((Sp2.dblMaxActualSpaceWidth / Sp2.Inch) - (Sp1.dblMinActualToothThickness / Sp1.Inch)) * Sp1.Inch
                Else
                    'no mate, therefore not to spec
                    Return 999999
                End If
            ElseIf TypeOf objComponent Is SplineInternal Then
                Sp2 = objComponent
                If TypeOf APMate.objComponent Is SplineExternal Then
                    Sp1 = APMate.objComponent
                    ' Same result as the external case, reached from the internal side, so both
                    ' positions of a mated pair report the same clearance.
                    Return ((Sp2.dblMaxActualSpaceWidth / Sp2.Inch) - (Sp1.dblMinActualToothThickness / Sp1.Inch)) * Sp1.Inch
                Else
                    'no mate, therefore not to spec
                    Return 999999
                End If
            Else
                ' Any component that is neither spline type gets 0.
                Return 0
            End If
        End Get
    End Property

End Class
