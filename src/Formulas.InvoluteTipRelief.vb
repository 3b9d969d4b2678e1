' Computes two-dimensional point rows for gear tooth outlines. Each profile routine fills the
' caller's Involute array in columns 1 and 2 and returns the row count in intStep. Column 1 holds
' the tangent length from the base circle and column 2 an angle in radians. The involute flank
' runs from a root-side roll angle to a tip roll angle in NumberOfPoints steps, chosen from
' objOptions and blnMouseDownSmoothing. The flank then ends in one of two ways: six rows along a
' tip radius (spur and external spline), or rows rotated by a parabolic or linear relief
' clearance. The clearance helpers, PGT_Clearance, GetParabolic and GetTrochoid are standalone
' numeric routines; GetTrochoid also reads the shared precision settings.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Friend Module Formulas

    ''' <summary>
    ''' Fills Involute with flank rows from the root start to the tip-circle roll angle, followed by
    ''' six tip-radius arc rows. It needs room for NumberOfPoints + 1 flank rows plus six arc rows,
    ''' using indices 1 and 2 of the second dimension.
    ''' </summary>
    Public Sub GetInvoluteArrayWithTipRadiusSpur(ByVal S As Spur, ByRef Involute(,) As Double, ByRef intStep As Integer, ByVal AddendumFactor As Double, ByVal dblShrinkage As Double, ByVal dblDrop As Double, ByRef Pass As Boolean, ByVal myMaterialCondition As MaterialCondition)
        Dim Alpha, Beta, Gamma, AlphaTotal, Delta, ZeroBacklashContactAngle, InvoluteDifference, CircleTipCheck, InvoluteAtDiameter, InvoluteAtDiameterTip As Double
        Dim theta, theta1 As Double
        Dim Rr, Addendum, Dedendum, FilletRadius, PressureAngle, BaseDiameter As Double

        ' Rr holds the pitch diameter, not a radius; every formula below treats it as a diameter,
        ' so Rr / 2 is the pitch radius.
        Rr = S.dblPitchDiameter
        Addendum = S.dblAddendum
        Dedendum = S.dblDedendum
        FilletRadius = S.dblFilletRadius
        PressureAngle = S.dblPressureAngle
        BaseDiameter = S.dblBaseDiameter

        Dim RootMoveAngle, RootMovement, AngleWithMovement As Double
        RootMovement = 0

        Dim dblPitch As Double
        dblPitch = S.dblNormalPitch

        With S

        End With
        Dim NumberOfPoints As Double
        NumberOfPoints = 6#

        ' Point count is 6 while blnMouseDownSmoothing is set, otherwise 10, 20, 40 or 80 by
        ' Involute_Precision. A precision value outside these four keeps the default of 6.
        If blnMouseDownSmoothing = True Then
            NumberOfPoints = 6
        Else
            Select Case objOptions.Involute_Precision
                Case Options.InvolutePrecision.Low
                    NumberOfPoints = 10
                Case Options.InvolutePrecision.Medium
                    NumberOfPoints = 20
                Case Options.InvolutePrecision.High
                    NumberOfPoints = 40
                Case Options.InvolutePrecision.Very_High
                    NumberOfPoints = 80
            End Select
        End If

        Dim rb1, InvolutePitch, RootInvoluteAngle, RootInvoluteRadius, BaseCircleCenterDistanceRoot As Double
        Dim dblTipDiameter As Double

        dblTipDiameter = GetInvoluteTipDiameter(S)

        AlphaTotal = Addendum * 2 + Rr - (S.dblToothTipRadius * 2.0#)
        If dblTipDiameter < AlphaTotal Then AlphaTotal = dblTipDiameter

        ' rb1 is the tangent length from the base circle to the pitch point. Dividing it by the
        ' base circumference and multiplying by 360 gives the roll angle at the pitch circle in
        ' degrees. With BaseDiameter equal to pitch diameter times cos(PA), this angle is tan(PA)
        ' in degrees, so PressureAngle - InvolutePitch is minus the involute function of PA.
        rb1 = Sin(PressureAngle * PIOVER180) * Rr * 0.5
        InvolutePitch = rb1 / (PI * BaseDiameter) * (360)
        ' ZeroBacklashContactAngle is a length: the pitch-circle space width (circular pitch minus
        ' tooth thickness) plus twice dblDrop. Example: circular pitch 0.6283, thickness 0.3142,
        ' drop 0 gives 0.3141.
        ZeroBacklashContactAngle = ((S.dblCirclePitch - S.dblToothThickness) + (dblDrop * 2))

        ' Swaps in the maximum thickness, the minimum thickness or their mean per
        ' myMaterialCondition. Any other value keeps the maximum-thickness default assigned above.
        Select Case myMaterialCondition
            Case MaterialCondition.Maximum_Material_Condition
                ZeroBacklashContactAngle = ((S.dblCirclePitch - S.dblToothThickness) + (dblDrop * 2))
            Case MaterialCondition.Minimum_Material_Condition
                ZeroBacklashContactAngle = ((S.dblCirclePitch - S.dblToothThicknessMinimum) + (dblDrop * 2))
            Case MaterialCondition.Average_Material_Condition
                ZeroBacklashContactAngle = ((S.dblCirclePitch - ((S.dblToothThickness + S.dblToothThicknessMinimum) / 2)) + (dblDrop * 2))
        End Select

        CircleTipCheck = 90 / ((dblPitch * Rr) / S.Inch)
        CircleTipCheck = -(CircleTipCheck + PressureAngle - InvolutePitch)

        'Find the angle from gage pin
        AngleWithMovement = ((ZeroBacklashContactAngle / 2) / (PI * Rr)) * 360 + PressureAngle - InvolutePitch
        ' At the pitch point, column 2 becomes PA plus the half-space angle. In the Cartesian form
        ' used for the tip arc, that places the pitch point the half-space angle away from the y
        ' axis. Example: space 0.2 on pitch diameter 4 gives 0.1 / (4π) * 360 ≈ 2.865 degrees.
        AngleWithMovement = -AngleWithMovement

        'Subtract root moment for Internal gears
        RootMoveAngle = System.Math.Atan(RootMovement / Rr) / PIOVER180
        ' RootMovement is fixed at zero, so RootMoveAngle is zero and AngleWithMovement is
        ' unchanged.
        AngleWithMovement = AngleWithMovement - RootMoveAngle

        ' Rr - 2 * (Dedendum - FilletRadius) is the diameter where the fillet ends. If the base
        ' circle lies outside it, the flank starts at roll angle 0. Otherwise the tangent length
        ' there, less FilletRadius, is converted to a roll angle in degrees.
        If BaseDiameter > Rr - (2 * (Dedendum - FilletRadius)) Then
            BaseCircleCenterDistanceRoot = 0.0#
        Else
            RootInvoluteRadius = Sqrt((Math.Pow(((Rr / 2) - (Dedendum - FilletRadius)), 2) - (Math.Pow(BaseDiameter / 2, 2))))
            RootInvoluteAngle = (RootInvoluteRadius - FilletRadius)
            BaseCircleCenterDistanceRoot = RootInvoluteAngle / (BaseDiameter * PI) * (360)
        End If

        Alpha = Atan((Math.Sqrt(Pow(AlphaTotal, 2) - Pow(BaseDiameter, 2))) / BaseDiameter) / PIOVER180 'Pressure Angle at the Tip of the gear

        InvoluteAtDiameter = Sin(Alpha * PIOVER180) * AlphaTotal / 2 'Involute Radius
        Beta = InvoluteAtDiameter / (PI * BaseDiameter) * (360) 'Involute Total Angle

        InvoluteAtDiameterTip = Beta

        Dim TipIR                                           As Double

        ' TipIR is the major radius less the tip radius.
        TipIR = (S.dblMajorDiameter / 2) - S.dblToothTipRadius

        Dim theta1Tip, b2Tip, Vx, Vy, CircleTipEnd          As Double

        ' theta1Tip is the pressure angle, in radians, at radius TipIR: the atan of its tangent
        ' length b2Tip over the base radius.
        b2Tip = Math.Sqrt((Pow(TipIR, 2) - Pow((BaseDiameter / 2), 2)))
        theta1Tip = Atan(b2Tip / (BaseDiameter / 2))
        Vx = Cos(theta1Tip) * S.dblToothTipRadius
        Vy = Math.Sqrt((Pow(TipIR, 2) + Pow(Vx, 2)))
        Vy = Vy + (Sin(theta1Tip) * S.dblToothTipRadius)

        ' Example: base radius 1, TipIR 1.2, tip radius 0.05 gives b2Tip 0.6633 and theta1Tip
        ' 0.5856. Then Vx = 0.0417 and Vy ≈ 1.2007 + 0.0276 = 1.2284, so CircleTipEnd ≈ 2.4567.
        CircleTipEnd = Vy * 2

        ' A runtime error on the next line skips the assignment, leaving Alpha as computed from
        ' AlphaTotal.
        On Error Resume Next
        Alpha = Atan((Math.Sqrt((Pow(CircleTipEnd, 2) - Pow(BaseDiameter, 2))) / BaseDiameter)) / PIOVER180 'Pressure Angle at the Tip of the gear
        On Error GoTo 0

        InvoluteAtDiameter = Sin(Alpha * PIOVER180) * CircleTipEnd / 2 'Involute Radius
        Beta = InvoluteAtDiameter / (PI * BaseDiameter) * (360) 'Involute Total Angle
        InvoluteAtDiameterTip = Beta

        ' InvoluteAtDiameterTip is now the roll angle in degrees at CircleTipEnd, where the flank
        ' ends. Beta splits the root-to-tip roll angle into NumberOfPoints steps.
        Beta = (InvoluteAtDiameterTip - BaseCircleCenterDistanceRoot) / NumberOfPoints

        'Calculate the Involute Outside the Base Circle
        intStep = 0
        ' Stores CircleTipEnd on S; the external spline routine does not set this value.
        S.dblMajorDiameterForLineOfAction = CircleTipEnd

        ' The loop variable is changed inside the loop. Once a value passes tip minus one step it
        ' is set to the tip exactly, so the final row sits on InvoluteAtDiameterTip and the next
        ' increment exits. Example: root 0, tip 20, Beta 2 gives rows 0, 2, …, 20, which is 11
        ' rows. If rounding puts 18 slightly above 18, the loop jumps to 20 and gives 10 rows.
        For InvoluteDifference = BaseCircleCenterDistanceRoot To InvoluteAtDiameterTip + 0.0001 Step Beta
            If InvoluteDifference > InvoluteAtDiameterTip - Beta Then InvoluteDifference = InvoluteAtDiameterTip

            ' Column 1 is the base-circle arc length for this roll angle, which equals the tangent
            ' length to the flank point. Column 2 is the roll angle minus AngleWithMovement,
            ' converted to radians.
            Involute(intStep, 1) = PI * BaseDiameter * InvoluteDifference / 360

            Involute(intStep, 2) = (InvoluteDifference - AngleWithMovement) * PIOVER180
            intStep = intStep + 1
        Next InvoluteDifference

        'Find the angle of the tip relief
        CircleTipEnd = 90 * PIOVER180 - theta1Tip

        Dim XSpot As Short
        ' XSpot is the last flank row. CircleTipEnd now holds the arc sweep in radians: 90 degrees
        ' minus theta1Tip, which is 56.4 degrees in the example above.
        XSpot = intStep - 1
        Dim b1, b2, SmallCircleCenter, SmallCircleCenterE, InvoluteRadius, InvoluteAngle As Double
        ' b1 and b2 rebuild the Cartesian flank point of row XSpot: the tangent length along (cos
        ' φ, sin φ) plus the base radius along (−sin φ, cos φ). The tip-radius center is that
        ' point moved one tip radius back along (cos φ, sin φ).
        b1 = Cos(Involute(XSpot, 2)) * Involute(XSpot, 1) - (Sin(Involute(XSpot, 2)) * (BaseDiameter / 2))
        b2 = Sin(Involute(XSpot, 2)) * Involute(XSpot, 1) + (Cos(Involute(XSpot, 2)) * (BaseDiameter / 2))
        SmallCircleCenter = b1 - S.dblToothTipRadius * Cos(Involute(XSpot, 2))
        SmallCircleCenterE = b2 - S.dblToothTipRadius * Sin(Involute(XSpot, 2))
        InvoluteAngle = Involute(XSpot, 2)
        ' Produces six arc points at sweep/6, 2·sweep/6, …, up to the full sweep, with the 0.001
        ' allowance absorbing rounding. Starting one step in skips t = 0, which would repeat the
        ' last flank point.
        For InvoluteDifference = CircleTipEnd / 6 To CircleTipEnd + 0.001 Step CircleTipEnd / 6
            theta = SmallCircleCenter + Cos(InvoluteAngle + InvoluteDifference) * S.dblToothTipRadius
            Gamma = SmallCircleCenterE + Sin(InvoluteAngle + InvoluteDifference) * S.dblToothTipRadius
            ' Converts each arc point to row form. Column 1 is the tangent length at the point's
            ' radius. Column 2 is its unsigned angle from the y axis (Delta) plus the pressure
            ' angle at that radius (theta1).
            InvoluteAtDiameter = Sqrt((Math.Pow(theta, 2) + Math.Pow(Gamma, 2)))
            InvoluteRadius = Sqrt(Math.Pow(InvoluteAtDiameter, 2) - Math.Pow(BaseDiameter / 2, 2))
            Involute(intStep, 1) = InvoluteRadius
            Delta = Atan(Math.Abs(theta) / Gamma)
            theta1 = Atan(InvoluteRadius / (BaseDiameter / 2))
            Involute(intStep, 2) = Delta + theta1
            intStep = intStep + 1
        Next InvoluteDifference

    End Sub

    ''' <summary>
    ''' Builds the same flank plus six tip-arc rows as GetInvoluteArrayWithTipRadiusSpur, but for a
    ''' SplineExternal. The space width always uses dblToothThickness, and
    ''' dblMajorDiameterForLineOfAction is left untouched.
    ''' </summary>
    Public Sub GetInvoluteArrayWithTipRadiusSplineEXT(ByVal S As SplineExternal, ByRef Involute(,) As Double, ByRef intStep As Integer, ByVal AddendumFactor As Double, ByVal dblShrinkage As Double, ByVal dblDrop As Double, ByRef Pass As Boolean)
        Dim Alpha, Beta, Gamma, AlphaTotal, Delta, ZeroBacklashContactAngle, InvoluteDifference, CircleTipCheck, InvoluteAtDiameter, InvoluteAtDiameterTip As Double
        Dim theta, theta1 As Double
        Dim Rr, Addendum, Dedendum, FilletRadius, PressureAngle, BaseDiameter As Double

        ' Rr is the pitch diameter here too.
        Rr = S.dblPitchDiameter
        Addendum = S.dblAddendum
        Dedendum = S.dblDedendum
        FilletRadius = S.dblFilletRadius
        PressureAngle = S.dblPressureAngle
        BaseDiameter = S.dblBaseDiameter

        Dim RootMoveAngle, RootMovement, AngleWithMovement As Double
        RootMovement = 0

        Dim dblPitch As Double
        dblPitch = S.dblNormalPitch
        Dim Component_Creation_Minor_Diameter, MINORDIA As Double
        MINORDIA = S.dblMinorDiameter

        Dim NumberOfPoints As Double
        NumberOfPoints = 6#

        If blnMouseDownSmoothing = True Then
            NumberOfPoints = 6
        Else
            Select Case objOptions.Involute_Precision
                Case Options.InvolutePrecision.Low
                    NumberOfPoints = 10
                Case Options.InvolutePrecision.Medium
                    NumberOfPoints = 20
                Case Options.InvolutePrecision.High
                    NumberOfPoints = 40
                Case Options.InvolutePrecision.Very_High
                    NumberOfPoints = 80
            End Select
        End If

        'Finer control for internal cut size
        Component_Creation_Minor_Diameter = (S.dblPitchDiameter - MINORDIA) / 2

        Select Case objOptions.Component_Creation_Minor_Diameter_Ext
            Case Options.MMCminorDia.Use_Average_Minor_Diameter
                Component_Creation_Minor_Diameter = -((((S.dblMinorDiameterMax + S.dblMinorDiameterMin) / 2) - S.dblPitchDiameter) / 2)
            Case Options.MMCminorDia.Use_Maximum_Minor_Diameter
                Component_Creation_Minor_Diameter = -((S.dblMinorDiameterMax) - S.dblPitchDiameter) / 2
            Case Options.MMCminorDia.Use_Minimum_Minor_Diameter
                Component_Creation_Minor_Diameter = -((S.dblMinorDiameterMin) - S.dblPitchDiameter) / 2
        End Select

        Dim rb1, InvolutePitch, RootInvoluteAngle, RootInvoluteRadius, BaseCircleCenterDistanceRoot As Double
        Dim dblTipDiameter As Double

        dblTipDiameter = GetInvoluteTipDiameter(S)

        AlphaTotal = Addendum * 2 + Rr - (S.dblToothTipRadius * 2.0#)
        If dblTipDiameter < AlphaTotal Then AlphaTotal = dblTipDiameter

        rb1 = Sin(PressureAngle * PIOVER180) * Rr * 0.5
        InvolutePitch = rb1 / (PI * BaseDiameter) * (360)
        ' No material-condition choice is made here: the space width is always the circular pitch
        ' minus dblToothThickness, plus twice dblDrop.
        ZeroBacklashContactAngle = ((S.dblCirclePitch - S.dblToothThickness) + (dblDrop * 2))

        CircleTipCheck = 90 / ((dblPitch * Rr) / S.Inch)
        CircleTipCheck = -(CircleTipCheck + PressureAngle - InvolutePitch)

        'Find the angle from gage pin
        AngleWithMovement = ((ZeroBacklashContactAngle / 2) / (PI * Rr)) * 360 + PressureAngle - InvolutePitch
        AngleWithMovement = -AngleWithMovement

        'Subtract root moment for Internal gears
        RootMoveAngle = System.Math.Atan(RootMovement / Rr) / PIOVER180
        AngleWithMovement = AngleWithMovement - RootMoveAngle

        ' Uses the same root start rule as the spur routine: roll angle 0 when the base circle
        ' lies outside the fillet-end diameter.
        If BaseDiameter > Rr - (2 * (Dedendum - FilletRadius)) Then
            BaseCircleCenterDistanceRoot = 0.0#
        Else
            RootInvoluteRadius = Sqrt((Math.Pow(((Rr / 2) - (Dedendum - FilletRadius)), 2) - (Math.Pow(BaseDiameter / 2, 2))))
            RootInvoluteAngle = (RootInvoluteRadius - FilletRadius)
            BaseCircleCenterDistanceRoot = RootInvoluteAngle / (BaseDiameter * PI) * (360)
        End If

        Alpha = Atan((Math.Sqrt(Pow(AlphaTotal, 2) - Pow(BaseDiameter, 2))) / BaseDiameter) / PIOVER180 'Pressure Angle at the Tip of the gear

        InvoluteAtDiameter = Sin(Alpha * PIOVER180) * AlphaTotal / 2 'Involute Radius
        Beta = InvoluteAtDiameter / (PI * BaseDiameter) * (360) 'Involute Total Angle

        InvoluteAtDiameterTip = Beta

        Dim TipIR                                           As Double

        TipIR = (S.dblMajorDiameter / 2) - S.dblToothTipRadius

        Dim theta1Tip, b2Tip, Vx, Vy, CircleTipEnd          As Double

        b2Tip = Math.Sqrt((Pow(TipIR, 2) - Pow((BaseDiameter / 2), 2)))
        theta1Tip = Atan(b2Tip / (BaseDiameter / 2))
        Vx = Cos(theta1Tip) * S.dblToothTipRadius
        Vy = Math.Sqrt((Pow(TipIR, 2) + Pow(Vx, 2)))
        Vy = Vy + (Sin(theta1Tip) * S.dblToothTipRadius)

        CircleTipEnd = Vy * 2

        ' As in the spur routine, an error on this line leaves Alpha as computed from AlphaTotal.
        On Error Resume Next
        Alpha = Atan((Math.Sqrt((Pow(CircleTipEnd, 2) - Pow(BaseDiameter, 2))) / BaseDiameter)) / PIOVER180 'Pressure Angle at the Tip of the gear
        On Error GoTo 0

        InvoluteAtDiameter = Sin(Alpha * PIOVER180) * CircleTipEnd / 2 'Involute Radius
        Beta = InvoluteAtDiameter / (PI * BaseDiameter) * (360) 'Involute Total Angle
        InvoluteAtDiameterTip = Beta

        Beta = (InvoluteAtDiameterTip - BaseCircleCenterDistanceRoot) / NumberOfPoints

        'Calculate the Involute Outside the Base Circle
        intStep = 0
        ' Uses the same clamped stepping, so the final flank row lands on InvoluteAtDiameterTip.
        For InvoluteDifference = BaseCircleCenterDistanceRoot To InvoluteAtDiameterTip + 0.0001 Step Beta
            If InvoluteDifference > InvoluteAtDiameterTip - Beta Then InvoluteDifference = InvoluteAtDiameterTip
            Involute(intStep, 1) = PI * BaseDiameter * InvoluteDifference / 360
            Involute(intStep, 2) = (InvoluteDifference - AngleWithMovement) * PIOVER180
            intStep = intStep + 1
        Next InvoluteDifference

        'Find the angle of the tip relief
        CircleTipEnd = 90 * PIOVER180 - theta1Tip

        Dim XSpot As Short
        XSpot = intStep - 1
        Dim b1, b2, SmallCircleCenter, SmallCircleCenterE, InvoluteRadius, InvoluteAngle As Double
        b1 = Cos(Involute(XSpot, 2)) * Involute(XSpot, 1) - (Sin(Involute(XSpot, 2)) * (BaseDiameter / 2))
        b2 = Sin(Involute(XSpot, 2)) * Involute(XSpot, 1) + (Cos(Involute(XSpot, 2)) * (BaseDiameter / 2))
        SmallCircleCenter = b1 - S.dblToothTipRadius * Cos(Involute(XSpot, 2))
        SmallCircleCenterE = b2 - S.dblToothTipRadius * Sin(Involute(XSpot, 2))
        InvoluteAngle = Involute(XSpot, 2)
        ' Adds six tip-arc rows after the flank, built exactly as in the spur routine.
        For InvoluteDifference = CircleTipEnd / 6 To CircleTipEnd + 0.001 Step CircleTipEnd / 6
            theta = SmallCircleCenter + Cos(InvoluteAngle + InvoluteDifference) * S.dblToothTipRadius
            Gamma = SmallCircleCenterE + Sin(InvoluteAngle + InvoluteDifference) * S.dblToothTipRadius
            InvoluteAtDiameter = Sqrt((Math.Pow(theta, 2) + Math.Pow(Gamma, 2)))
            InvoluteRadius = Sqrt(Math.Pow(InvoluteAtDiameter, 2) - Math.Pow(BaseDiameter / 2, 2))
            Involute(intStep, 1) = InvoluteRadius
            Delta = Atan(Math.Abs(theta) / Gamma)
            theta1 = Atan(InvoluteRadius / (BaseDiameter / 2))
            Involute(intStep, 2) = Delta + theta1
            intStep = intStep + 1
        Next InvoluteDifference

    End Sub

    ''' <summary>
    ''' Fills Involute with an involute from the root start to the relief start diameter, then
    ''' continues to the tip with each row rotated by a parabolic or linear clearance. S is
    ''' late-bound, and the CType calls require it to convert to Spur. Any other object raises
    ''' InvalidCastException at the relief-diameter step.
    ''' </summary>
    Public Sub GetInvoluteArrayWithTipRelief(ByVal S As Object, ByRef Involute(,) As Double, ByRef intStep As Integer, ByVal AddendumFactor As Double, ByVal dblShrinkage As Double, ByVal dblDrop As Double, ByRef Pass As Boolean, ByVal myMaterialCondition As MaterialCondition)
        Dim Alpha, Beta, AlphaTotal, Delta, ZeroBacklashContactAngle, InvoluteDifference, CircleTipCheck, InvoluteAtDiameter, InvoluteAtDiameterTip As Double
        Dim Rr, Addendum, Dedendum, FilletRadius, PressureAngle, BaseDiameter As Double

        Rr = S.dblPitchDiameter
        Addendum = S.dblAddendum
        Dedendum = S.dblDedendum
        FilletRadius = S.dblFilletRadius
        PressureAngle = S.dblPressureAngle
        BaseDiameter = S.dblBaseDiameter

        Dim RootMoveAngle As Double

        Dim dblPitch As Double
        Dim circumference As Double
        dblPitch = S.dblNormalPitch

        With CType(S, Spur)

        End With
        Dim NumberOfPoints As Double
        NumberOfPoints = 6#

        If blnMouseDownSmoothing = True Then
            NumberOfPoints = 6
        Else
            Select Case objOptions.Involute_Precision
                Case Options.InvolutePrecision.Low
                    NumberOfPoints = 10
                Case Options.InvolutePrecision.Medium
                    NumberOfPoints = 20
                Case Options.InvolutePrecision.High
                    NumberOfPoints = 40
                Case Options.InvolutePrecision.Very_High
                    NumberOfPoints = 80
            End Select
        End If

        Dim rb1, InvolutePitch, InvolutePitchTip, RootInvoluteAngle, RootInvoluteRadius, BaseCircleCenterDistanceRoot As Double

        Dim dblTipDiameter, dblModificationDiameterTip As Double
        ' While frmGearTrax.blnCreatingModel is set, the tip diameter is the pitch diameter plus
        ' 2.05 addenda, with no clamp. Otherwise it is two addenda, clamped down to
        ' GetInvoluteTipDiameter(S).
        If frmGearTrax.blnCreatingModel = True Then
            AlphaTotal = (Addendum * 2.05) + Rr
        Else
            dblTipDiameter = GetInvoluteTipDiameter(S)
            AlphaTotal = (Addendum * 2.0#) + Rr
            If dblTipDiameter < AlphaTotal Then AlphaTotal = dblTipDiameter
        End If

        rb1 = Sin(PressureAngle * PIOVER180) * Rr * 0.5
        InvolutePitch = rb1 / (PI * BaseDiameter) * (360)
        ' Space width by material condition follows the same rule as the spur routine.
        ZeroBacklashContactAngle = ((S.dblCirclePitch - S.dblToothThickness) + (dblDrop * 2))
        Select Case myMaterialCondition
            Case MaterialCondition.Maximum_Material_Condition
                ZeroBacklashContactAngle = ((S.dblCirclePitch - S.dblToothThickness) + (dblDrop * 2))
            Case MaterialCondition.Minimum_Material_Condition
                ZeroBacklashContactAngle = ((S.dblCirclePitch - S.dblToothThicknessMinimum) + (dblDrop * 2))
            Case MaterialCondition.Average_Material_Condition
                ZeroBacklashContactAngle = ((S.dblCirclePitch - ((S.dblToothThickness + S.dblToothThicknessMinimum) / 2)) + (dblDrop * 2))
        End Select

        ' CircleTipCheck plays the role of AngleWithMovement. For an internal Spur it is the pitch
        ' roll angle minus PA plus 90 / ((dblPitch * Rr) / S.Inch) degrees. For other Spurs it
        ' ends as the negated gage-pin angle. When S is not a Spur, CircleTipCheck and Delta stay
        ' 0.
        Select Case True
            Case TypeOf S Is Spur
                Select Case S.External_Internal_Rack
                    Case Spur.ExternalInternalRack.Internal
                        CircleTipCheck = (InvolutePitch - PressureAngle) + (90 / ((dblPitch * Rr) / S.Inch))
                        ' Delta is the tooth thickness minus half the circular pitch. Example:
                        ' pitch diameter 4 with 20 teeth gives a half pitch of 0.3142, so a
                        ' thickness of 0.33 gives Delta ≈ 0.0158.
                        Delta = S.dblToothThickness - ((S.dblPitchDiameter * Math.PI) / S.intNumberOfTeeth) / 2
                    Case Else
                        CircleTipCheck = 90 / ((dblPitch * Rr) / S.Inch)
                        CircleTipCheck = -(CircleTipCheck + PressureAngle - InvolutePitch)
                        'Find the angle from gage pin
                        CircleTipCheck = ((ZeroBacklashContactAngle / 2) / (PI * Rr)) * 360 + PressureAngle - InvolutePitch
                        CircleTipCheck = -CircleTipCheck
                End Select
        End Select

        'Subtract root moment for Internal gears
        RootMoveAngle = Atan(Delta / Rr) / PIOVER180
        ' atan(Delta / Rr) in degrees. It is zero unless the internal branch set Delta. Example:
        ' Delta 0.0158 and Rr 4 give about 0.226 degrees.
        CircleTipCheck = CircleTipCheck - RootMoveAngle

        If BaseDiameter > Rr - (2 * (Dedendum - FilletRadius)) Then
            BaseCircleCenterDistanceRoot = 0.0#
        Else
            ' Internal gears start the flank at radius Rr/2 - Dedendum with no fillet allowance,
            ' or at roll angle 0 when that radius lies inside the base circle. External gears use
            ' the fillet-end rule.
            Select Case S.External_Internal_Rack
                Case Spur.ExternalInternalRack.Internal
                    If (BaseDiameter / 2 < (Rr / 2 - Dedendum)) Then
                        RootInvoluteRadius = Sqrt((Pow(((Rr / 2) - (Dedendum)), 2) - (Math.Pow(BaseDiameter / 2, 2))))
                    Else
                        RootInvoluteRadius = 0
                    End If
                    RootInvoluteAngle = (RootInvoluteRadius)
                    BaseCircleCenterDistanceRoot = RootInvoluteAngle / (BaseDiameter * PI) * (360)
                Case Else
                    RootInvoluteRadius = Sqrt((Pow(((Rr / 2) - (Dedendum - FilletRadius)), 2) - (Math.Pow(BaseDiameter / 2, 2))))
                    RootInvoluteAngle = (RootInvoluteRadius - FilletRadius)
                    BaseCircleCenterDistanceRoot = RootInvoluteAngle / (BaseDiameter * PI) * (360)
            End Select
        End If

        Dim ModificationProfileAmountAPL As Double
        Dim ModificationProfileAmountAPL_CR As Double
        Dim ModificationStartAngle, InvoluteStep As Double
        Dim DeepClearanceLength, DeepClearanceTip, RootRadiusTip As Double

        ' InvoluteAtDiameterTip becomes the roll angle in degrees at AlphaTotal, which is where
        ' the relief zone ends.
        Alpha = Atan((Math.Sqrt(Pow(AlphaTotal, 2) - Pow(BaseDiameter, 2))) / BaseDiameter) / PIOVER180 'Pressure Angle at the Tip of the gear
        InvoluteAtDiameter = Sin(Alpha * PIOVER180) * AlphaTotal / 2 'Involute Radius
        Beta = InvoluteAtDiameter / (PI * BaseDiameter) * (360) 'Involute Total Angle

        InvoluteAtDiameterTip = Beta

        'Diameter at which the tip relief starts
        dblModificationDiameterTip = CType(S, Spur).dblMajorDiameter - (2 * CType(S, Spur).dblModificationProfileLengthAPL)

        ' The relief starts at the major diameter less twice dblModificationProfileLengthAPL, and
        ' ModificationStartAngle is the roll angle there. An error on the Alpha line leaves Alpha
        ' from AlphaTotal, which puts the start at the tip.
        On Error Resume Next
        Alpha = Atan((Math.Sqrt(Pow(dblModificationDiameterTip, 2) - Pow(BaseDiameter, 2))) / BaseDiameter) / PIOVER180 'Pressure Angle at the start of the tip relief
        On Error GoTo 0

        InvoluteAtDiameter = Sin(Alpha * PIOVER180) * dblModificationDiameterTip / 2 'Involute Radius
        Beta = InvoluteAtDiameter / (PI * BaseDiameter) * (360) 'Involute Total Angle

        ModificationStartAngle = Beta 'involute Total angle

        'Calculate the Involute Outside the Base Circle
        intStep = 0
        ' The relief loop reuses this step, so its row count follows the relief's share of the
        ' roll angle. Example: root 0, relief start 18, tip 24, with 10 points gives a step of
        ' 1.8. That yields 11 flank rows (0 to 18) and relief rows 18, 19.8, 21.6, 24.
        InvoluteStep = (ModificationStartAngle - BaseCircleCenterDistanceRoot) / NumberOfPoints
        For InvoluteDifference = BaseCircleCenterDistanceRoot To ModificationStartAngle Step InvoluteStep
            If InvoluteDifference > ModificationStartAngle - InvoluteStep Then InvoluteDifference = ModificationStartAngle
            Involute(intStep, 1) = PI * BaseDiameter * InvoluteDifference / 360
            ' Subtracts CircleTipCheck here, as the spur routine subtracts AngleWithMovement.
            Involute(intStep, 2) = (InvoluteDifference - CircleTipCheck) * PIOVER180
            intStep = intStep + 1

        Next InvoluteDifference

        ' The relief amount A is divided by dblHelicalFactor. The CR term L²/(4A) makes
        ' Parabolic_Clearance reach A at x = L. Example: L = 2 and A = 0.01 give 100, so x = 1
        ' yields 0.0025 and x = 2 yields 0.01. A non-positive A leaves the term at 0, giving no
        ' parabolic clearance.
        ModificationProfileAmountAPL = CType(S, Spur).dblModificationProfileAmountAPL / CType(S, Spur).dblHelicalFactor
        ModificationProfileAmountAPL_CR = 0.0
        If ModificationProfileAmountAPL > 0.0 Then
            ModificationProfileAmountAPL_CR = (1 / (ModificationProfileAmountAPL * 4)) * Pow(CType(S, Spur).dblModificationProfileLengthAPL, 2)
        End If

        ' Relief rows begin again at ModificationStartAngle, where the radial distance is zero and
        ' so is the clearance.
        For InvoluteDifference = ModificationStartAngle To InvoluteAtDiameterTip Step InvoluteStep
            If InvoluteDifference > InvoluteAtDiameterTip - InvoluteStep Then InvoluteDifference = InvoluteAtDiameterTip
            circumference = PI * BaseDiameter * InvoluteDifference / 360
            ' InvolutePitchTip is this flank point's radius, sqrt(tangent length² + base radius²).
            ' DeepClearanceLength is its radial distance beyond the relief start radius, and it is
            ' the x passed to the clearance law.
            InvolutePitchTip = (Sqrt(Pow(circumference, 2.0#) + Pow((BaseDiameter / 2), 2)))
            DeepClearanceLength = InvolutePitchTip - (dblModificationDiameterTip / 2)
            ' Chooses Parabolic or Linear per Modification_Profile_APL_Type. Any other type gives
            ' zero clearance, leaving a plain involute.
            If CType(S, Spur).Modification_Profile_APL_Type = ToothProfileModification.Parabolic Then
                DeepClearanceTip = Parabolic_Clearance(ModificationProfileAmountAPL_CR, DeepClearanceLength)
            Else
                If CType(S, Spur).Modification_Profile_APL_Type = ToothProfileModification.Linear Then
                    DeepClearanceTip = Linear_Clearance(CType(S, Spur).dblModificationProfileLengthAPL, ModificationProfileAmountAPL, DeepClearanceLength)
                Else
                    DeepClearanceTip = 0.0#
                End If
            End If
            ' Converts the clearance to degrees of arc at this radius and adds it to the angle.
            ' Example: 0.01 at radius 2 gives 0.01 / (4π) * 360 ≈ 0.286 degrees.
            RootRadiusTip = DeepClearanceTip / (InvolutePitchTip * 2 * PI) * 360
            Involute(intStep, 1) = PI * BaseDiameter * InvoluteDifference / 360
            Involute(intStep, 2) = (InvoluteDifference - CircleTipCheck + RootRadiusTip) * PIOVER180
            intStep = intStep + 1
        Next InvoluteDifference

    End Sub
    ''' <summary>
    ''' Finds the first angle i from 0 to 10 degrees where 2·Radius·sin(i) exceeds Addendum1 / cos(i
    ''' + PA). It then returns Addendum1·(tan(i + PA) − tan(PA)). If nothing is found, Iteration
    ''' stays 0 and the result is 0.
    ''' </summary>
    Public Function PGT_Clearance(ByVal Addendum1 As Double, ByVal Radius As Double, ByVal PA As Double) As Double
        Dim H As Double
        Dim i, Iterations, Iteration, StartIterations As Double
        H = 0
        Iterations = 0.1
        ' Each pass restarts one step before the previous hit and scans with a step ten times
        ' smaller: 0.1, 0.01, down to 1e-7, seven passes in all. Setting i to 100 leaves the For
        ' because it exceeds 10. A pass with no hit keeps the earlier Iteration.
        Do
            StartIterations = H
            For i = StartIterations To 10 Step Iterations
                If ((Math.Sin(i * PIOVER180) * Radius) * 2) > (Addendum1 / Math.Cos((i + PA) * PIOVER180)) Then
                    Iteration = i
                    i = 100
                End If
            Next i
            H = Iteration - Iterations
            Iterations = Iterations / 10
        Loop Until Iterations < 0.0000001
        PGT_Clearance = Math.Tan((Iteration + PA) * PIOVER180) * Addendum1 - Math.Tan(PA * PIOVER180) * Addendum1
    End Function
    ''' <summary>
    ''' Returns x² / (4·FocalLength). It gives 0 for x ≤ 0 or a non-positive focal length, so points
    ''' before the relief start get none. Example: focal 100 and x = 1 give 0.0025.
    ''' </summary>
    Public Function Parabolic_Clearance(ByVal FocalLength As Double, ByVal X As Double) As Double
        If X <= 0 Then
            Parabolic_Clearance = 0
        ElseIf FocalLength <= 0 Then
            Parabolic_Clearance = 0
        Else
            Parabolic_Clearance = ((X ^ 2) / (FocalLength * 4))
        End If
    End Function
    ''' <summary>
    ''' Uses the same formula and guards as Parabolic_Clearance.
    ''' </summary>
    Public Function ParabolicII_Clearance(ByVal FocalLength As Double, ByVal X As Double) As Double
        If X <= 0 Then
            ParabolicII_Clearance = 0
        ElseIf FocalLength <= 0 Then
            ParabolicII_Clearance = 0
        Else
            ParabolicII_Clearance = ((X ^ 2) / (FocalLength * 4))
        End If
    End Function
    ''' <summary>
    ''' Straight ramp reaching Modification at X = ModLength; lengths under 1e-6 give 0 instead of
    ''' dividing. X is not clamped, so X beyond ModLength exceeds Modification and negative X gives
    ''' a negative value. Example: Linear_Clearance(2, 0.01, 1) = 0.005.
    ''' </summary>
    Public Function Linear_Clearance(ByVal ModLength As Double, ByVal Modification As Double, ByVal X As Double) As Double
        If ModLength < 0.000001 Then
            Linear_Clearance = 0
            Exit Function
        End If
        Linear_Clearance = ((X / ModLength) * Modification)
    End Function
    ''' <summary>
    ''' Replaces myPara with 82 entries: 41 value/position pairs from the negative end through 0 to
    ''' the positive end of myWidth·myOvershoot. Values are position² / (4·myFocalLength), negated
    ''' when blnExternal. A zero width returns at once and leaves myPara unchanged.
    ''' </summary>
    Public Sub GetParabolic(ByRef myPara As Double(), ByVal myFocalLength As Double, ByVal myWidth As Double, ByVal myOvershoot As Double, ByVal blnExternal As Boolean)
        Dim ParaVal As Double
        Dim f As Short
        Dim MaxValue As Double
        Dim Increment As Double
        Dim i As Double
        If myWidth = 0 Then Exit Sub
        Dim myPara_Temp(41) As Double
        Dim myPara_Neg(81) As Double

        ' Takes 21 samples from 0 to half the overshot width, filling myPara_Temp(0..41). The 1e-5
        ' margin keeps the last sample from being lost to rounding. Example: width 2, overshoot
        ' 1.1, focal 5 give a step of 0.055 and a last pair of 0.0605 at position 1.1.
        MaxValue = (myWidth / 2) * myOvershoot + 0.00001
        Increment = myWidth * myOvershoot / 40
        For i = 0 To MaxValue Step Increment
            ParaVal = ((i ^ 2) / (4 * myFocalLength))
            If blnExternal = True Then
                myPara_Temp(f) = -ParaVal
            Else
                myPara_Temp(f) = ParaVal
            End If

            myPara_Temp(f + 1) = i
            f = f + 2
        Next i

        ' X = 0, 2, …, 40 copies Temp pairs from the far end back toward the center with positions
        ' negated. This fills entries 0..41 and ends on the center pair.
        For X As Integer = 0 To 41 Step 2
            myPara_Neg(X) = myPara_Temp(40 - X)
            myPara_Neg(X + 1) = -(myPara_Temp(41 - X))
        Next

        ' The positive half skips Temp pair 0 so the center is not repeated, and it fills entries
        ' 42..81.
        For X As Integer = 2 To 41 Step 2
            myPara_Neg(40 + X) = myPara_Temp(X)
            myPara_Neg(40 + X + 1) = myPara_Temp(X + 1)
        Next
        myPara = myPara_Neg
    End Sub

    ''' <summary>
    ''' Traces the fillet center as the pitch circle rolls on a line. For each roll angle x in
    ''' degrees, the point is shifted by the rolled pitch arc and then rotated by x. dblTrochoid
    ''' needs 300 rows when blnPrecise, else 150, and NumberOfPoints returns the count.
    ''' </summary>
    Public Sub GetTrochoid(ByVal FilletCenterX As Double, ByVal FilletCenterY As Double, ByVal PitchDiameter As Double, ByVal FilletRadius As Double, ByRef NumberOfPoints As Integer, ByVal intTeeth As Integer, ByVal PitchRadius As Double, ByRef dblTrochoid As Double(,), ByVal blnPrecise As Boolean)
        Dim dx, dy As Double
        Dim x, y, StartPoint As Double
        Dim PointIncrement As Single
        'Assume that Filletcenter x,y is in the first quadrant
        'Filletceter y is positive above the x line
        'FilletCenter X is positive according to the x line
        y = FilletCenterY
        ' The scan runs from -StartPoint to 150 degrees, where StartPoint is atan(FilletCenterX /
        ' pitch circumference) times 360.
        StartPoint = Atan(FilletCenterX / (PitchDiameter * PI)) * 360
        NumberOfPoints = 0

        Dim StepSpot As Short
        ' Base step in degrees by tooth count: 1 below 9 teeth, 0.5 below 40, then 0.4, 0.3, 0.25,
        ' 0.15, 0.15 and 0.1, and 0.2 from 400 teeth up.
        Select Case intTeeth
            Case Is < 9 : PointIncrement = 1
            Case Is < 10 : PointIncrement = 0.5
            Case Is < 14 : PointIncrement = 0.5
            Case Is < 20 : PointIncrement = 0.5
            Case Is < 40 : PointIncrement = 0.5
            Case Is < 60 : PointIncrement = 0.4
            Case Is < 80 : PointIncrement = 0.3
            Case Is < 100 : PointIncrement = 0.25
            Case Is < 150 : PointIncrement = 0.15
            Case Is < 200 : PointIncrement = 0.15
            Case Is < 400 : PointIncrement = 0.1
            Case Else : PointIncrement = 0.2
        End Select

        ' blnPrecise halves the step. Otherwise Low, Medium, High and Very_High multiply it by 3,
        ' 2, 1.5 and 1.25. blnMouseDownSmoothing then overrides either result with 15.
        If blnPrecise Then
            PointIncrement = PointIncrement / 2
        Else
            Select Case objOptions.Involute_Precision
                Case Options.InvolutePrecision.Low : PointIncrement = PointIncrement * 3
                Case Options.InvolutePrecision.Medium : PointIncrement = PointIncrement * 2
                Case Options.InvolutePrecision.High : PointIncrement = PointIncrement * 1.5
                Case Options.InvolutePrecision.Very_High : PointIncrement = PointIncrement * 1.25
            End Select
        End If

        StepSpot = 1
        If blnMouseDownSmoothing Then PointIncrement = 15
        ' Each pass stops at the row cap or once the step is tiny, and fewer than 60 rows halves
        ' the step and discards the pass. Example: StartPoint 5 with step 15 gives 11 rows, then
        ' 21, 42 and 83 rows; 83 rows ends the loop.
        Do
            For x = -StartPoint To 150 * StepSpot Step PointIncrement
                dx = FilletCenterX + PitchDiameter * PI * (x / 360)
                ' Rotates the shifted point (dx, y) by x. The row stores (-dy, dx).
                dy = y * Sin(x * PIOVER180) - dx * Cos(x * PIOVER180)
                dx = dx * Sin(x * PIOVER180) + y * Cos(x * PIOVER180)
                dblTrochoid(NumberOfPoints, 1) = -dy
                dblTrochoid(NumberOfPoints, 2) = dx
                NumberOfPoints = NumberOfPoints + 1
                If blnPrecise Then
                    If NumberOfPoints = 300 Or PointIncrement < 0.001 Then Exit For
                Else
                    If NumberOfPoints = 150 Or PointIncrement < 0.01 Then Exit For
                End If
            Next x
            If NumberOfPoints < 60 Then
                PointIncrement = PointIncrement / 2
                NumberOfPoints = 0
            End If
            ' Once a discarded pass pushes the step below 0.01, the loop ends with NumberOfPoints
            ' at 0. Otherwise the while test repeats only after a discarded pass.
            If PointIncrement < 0.01 Then Exit Do
        Loop While NumberOfPoints < 20
        ' Passes the rows along with FilletRadius and the fillet center's distance from the
        ' origin.
        CalcTrochoidOffsets(FilletRadius, NumberOfPoints, Sqrt(FilletCenterX ^ 2 + FilletCenterY ^ 2), PitchDiameter, dblTrochoid)
    End Sub
End Module
