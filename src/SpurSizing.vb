Imports GearTrax.Default1
Imports System.Math
<System.Serializable()> _
Public Class SpurSizing
    Private m_blnUseMinimumToothThickness As Boolean
    Private m_blnPinion As Boolean
    ''' <summary>
    ''' Interleaved coordinate pairs of the tooth outline. CreateToothArray fills this array inside
    ''' GetToothThicknessAtCriticalPoint, which then rotates it in place, and
    ''' GetMinRadiusOfCurvature reads it afterwards, so it holds nothing until a recalculation has
    ''' run.
    ''' </summary>
    Private m_DB() As Double
    ''' <summary>
    ''' Stored torque. Only the pinion reads it back; a gear instance derives its torque from pinion
    ''' power instead, although its setter still writes here.
    ''' </summary>
    Private m_dblTorque As Double = 299
    Private m_dblRPM As Double = 99999999
    Private m_dblSafeMaterialStress As Double
    Private m_dblHeightOfLewisParabola As Double
    ''' <summary>
    ''' Cache for the area getter, which overwrites it with thickness times face width on every
    ''' read, so a value set through the setter does not survive the next read.
    ''' </summary>
    Private m_dblToothThicknessArea As Double
    Private m_dblYtoothFormFactor As Double
    Private m_dblJGeometryFactorBending As Double
    Private m_dblIGeometryFactorPitting As Double
    Private m_dblhFHeightofLewisParabola As Double
    Private m_dblsFToothThicknessAtCriticalSection As Double
    Private m_dbloFMinRadOfCurvature As Double
    ''' <summary>
    ''' Point arrays rebuilt by GetParabolic at the end of Recalculate; the overshoot array is built
    ''' with a factor of 1.1 where the plain one uses 1.
    ''' </summary>
    Private m_dblMyParabola() As Double
    Private m_dblMyParabolaOvershoot() As Double
    ''' <summary>
    ''' Last stress correction factor computed by dblKf. A call with zero thickness and zero height
    ''' returns this value instead of recomputing, which is how the display string shows the value
    ''' from the latest Recalculate.
    ''' </summary>
    Private m_dblKf As Double
    Public Sub Recalculate()
        ' The wait cursor is set on frmGearTrax, and the saved cursor is put back only as the last
        ' step of the method.
        Dim origCursor As Cursor = frmGearTrax.Cursor
        frmGearTrax.Cursor = Cursors.WaitCursor

        Dim dblhF As Double
        Dim dblsF As Double
        Dim dbloF As Double
        Dim dblFocalLength As Double
        Dim dblTopOfParabola As Double
        Dim dblLoadPDradians As Double
        Dim dblRadiusCurvature As Double
        ' Forces a fresh outline trace with method 0. If no critical section is found, the ByRef
        ' outputs stay at zero; dblKf then sees zero thickness and height and returns its previous
        ' value instead of recomputing.
        GetToothThicknessAtCriticalPoint(True, dblsF, dblhF, dblLoadPDradians, dblRadiusCurvature, dblFocalLength, dblTopOfParabola, 0)
        ' The flag is read from objAPSpurGear1 for both members. When it is off, the minimum
        ' radius sampled from the outline is used; otherwise the gear's fillet radius is used.
        If Not DefaultGTX.objAPSpurGear1.UseHobTipAsMinRadius Then
            dbloF = dblRadiusCurvature
        Else
            dbloF = myS.dblFilletRadius
        End If
        dbloFMinRadOfCurvature = dbloF
        dblsFToothThicknessAtCriticalSection = dblsF
        dblhFHeightofLewisParabola = dblhF
        ' Y must be stored before dblJ runs, because dblJ ignores its thickness, height and angle
        ' arguments and reads dblYtoothFormFactor instead.
        dblYtoothFormFactor = dblYlewis(dblsF, dblhF, dblLoadPDradians)
        ' Goes through the default indexed property, which also caches the result in m_dblKf for
        ' the display string.
        Dim dblKfValue As Double = Me.dblKf(dblsF, dblhF, dbloF)
        dblJGeometryFactorBending = dblJ(dblsF, dblhF, dblLoadPDradians, dblKfValue, dbloF)
        dblIGeometryFactorPitting = dblI()

        ' Internal gears pass False as the last GetParabolic argument, and external gears and
        ' racks pass True. Both arrays use the focal length and thickness found by the
        ' critical-section search above.
        If myS.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
            GetParabolic(dblMyParabolaOvershoot, dblFocalLength, dblsF, 1.1, False)
            GetParabolic(dblMyParabola, dblFocalLength, dblsF, 1, False)
        Else
            GetParabolic(dblMyParabolaOvershoot, dblFocalLength, dblsF, 1.1, True)
            GetParabolic(dblMyParabola, dblFocalLength, dblsF, 1, True)
        End If
        frmGearTrax.Cursor = origCursor
    End Sub
    ''' <summary>
    ''' Returns objSpurGear1 for the pinion and objSpurGear2 for the gear. The per-member geometry
    ''' in this class is read through it, so a wrong blnPinion swaps every per-member result.
    ''' </summary>
    Public ReadOnly Property myS() As Spur
        Get
            If blnPinion Then
                Return DefaultGTX.objSpurGear1
            Else
                Return DefaultGTX.objSpurGear2
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same pinion/gear choice as myS, but over the two assembly-position objects;
    ''' GetMinRadiusOfCurvature reads its hob-tip flag.
    ''' </summary>
    Public ReadOnly Property myAP() As AssyPosition
        Get
            If blnPinion Then
                Return DefaultGTX.objAPSpurGear1
            Else
                Return DefaultGTX.objAPSpurGear2
            End If
        End Get
    End Property
    Public Property dblMyParabola() As Double()
        Get
            Return m_dblMyParabola
        End Get
        Set(ByVal Value() As Double)
            m_dblMyParabola = Value
        End Set
    End Property
    Public Property dblMyParabolaOvershoot() As Double()
        Get
            Return m_dblMyParabolaOvershoot
        End Get
        Set(ByVal Value() As Double)
            m_dblMyParabolaOvershoot = Value
        End Set
    End Property
    ''' <summary>
    ''' Should be set before anything else is read. It decides the gear, assembly position and RPM
    ''' used, and whether dblTorque returns the stored value or derives one from pinion power.
    ''' </summary>
    Public Property blnPinion() As Boolean
        Get
            Return m_blnPinion
        End Get
        Set(ByVal Value As Boolean)
            m_blnPinion = Value
        End Set
    End Property
    ''' <summary>
    ''' Converted with CType to MaterialCondition when the outline is built. It is always the pinion
    ''' instance's flag that is used, for both members.
    ''' </summary>
    Public Property UseMinimumToothThickness() As Boolean
        Get
            Return m_blnUseMinimumToothThickness
        End Get
        Set(ByVal Value As Boolean)
            m_blnUseMinimumToothThickness = Value
        End Set
    End Property
    ''' <summary>
    ''' Text goes through ExtractSimpleValue and is stored only when that call reports it valid, so
    ''' unreadable text leaves the torque unchanged.
    ''' </summary>
    Public Property Torque() As String
        Get
            Return Format(dblTorque, "0.0")
        End Get
        Set(ByVal Value As String)
            Dim dblValue As Double
            Dim blnValid As Boolean
            Call ExtractSimpleValue(Value, dblValue, 4, blnValid)
            If blnValid Then
                blnValid = False
                dblTorque = dblValue
            End If
        End Set
    End Property
    ''' <summary>
    ''' The pinion returns its stored torque, and the gear derives its torque from the pinion's
    ''' power at its own speed, which keeps both members at one power. Example: pinion at 1 hp and
    ''' gear at 500 rpm gives 63025 / 500 = 126.05 on the gear.
    ''' </summary>
    Public Property dblTorque() As Double
        Get
            If blnPinion Then
                Return m_dblTorque
            Else
                ' A gear at zero RPM makes this Double division give infinity rather than throw.
                Return (63025 * objSpurSizingp.dblHorsePower) / dblRPM
            End If
        End Get
        Set(ByVal value As Double)
            If blnPinion Then
                m_dblTorque = value
            Else
                m_dblTorque = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same round trip as Torque, except that ExtractSimpleValue gets 6 as its third argument where
    ''' Torque passes 4.
    ''' </summary>
    Public Property Transmitted_Pinion_Torque_T() As String
        Get
            Return Format(dblTorque, "0.0")
        End Get
        Set(ByVal Value As String)
            Dim dblValue As Double
            Dim blnValid As Boolean
            Call ExtractSimpleValue(Value, dblValue, 6, blnValid)
            If blnValid Then dblTorque = dblValue
        End Set
    End Property
    ''' <summary>
    ''' The getter formats with this member's strDecimals. The setter always writes the pinion
    ''' instance's torque, using this instance's RPM, so entering power on either member drives the
    ''' pinion.
    ''' </summary>
    Public Property HorsePower() As String
        Get
            Return Format(dblHorsePower, myS.strDecimals)
        End Get
        Set(ByVal Value As String)
            Dim dblValue As Double
            Dim blnValid As Boolean
            Call ExtractSimpleValue(Value, dblValue, 4, blnValid)
            If blnValid Then
                blnValid = False
                ' Zero speed would divide by zero, so the torque is set to 0 instead. Otherwise 1
                ' hp at 1000 rpm becomes 63025 / 1000 = 63.025.
                If dblRPM = 0 Then
                    objSpurSizingp.dblTorque = 0
                Else
                    objSpurSizingp.dblTorque = dblValue * 63025 / dblRPM
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Inverse of the torque rule in the HorsePower setter: 630.25 in-lb at 100 rpm gives 630.25 ×
    ''' 100 / 63025 = 1.
    ''' </summary>
    Public ReadOnly Property dblHorsePower() As Double
        Get
            Return (dblTorque * dblRPM) / 63025
        End Get
    End Property
    Public Property ToothLoad() As String
        Get
            Return Format(dblToothLoad, "#,##0.0")
        End Get
        Set(ByVal Value As String)
            ' Grouping commas are stripped first, because the getter formats with "#,##0.0" and
            ' that text may come back through the setter.
            Value = Replace(Value, ",", "")
            Dim dblValue As Double
            Dim blnValid As Boolean
            Call ExtractSimpleValue(Value, dblValue, 4, blnValid)
            If blnValid Then
                blnValid = False
                dblToothLoad = dblValue
            End If
        End Set
    End Property
    ''' <summary>
    ''' Splits the actual centre distance by tooth count and doubles it. Example: centre distance
    ''' 3.0 with 20 and 40 teeth gives 3.0 × (20 / 60) × 2 = 2.0 for the pinion and 4.0 for the
    ''' gear.
    ''' </summary>
    Public ReadOnly Property dblWorkingPitchDiameter() As Double
        Get
            Return DefaultGTX.objAPSpurGear2.dblCenterDistanceActual * (myS.intNumberOfTeeth / (objSpurGear2.intNumberOfTeeth + objSpurGear1.intNumberOfTeeth)) * 2
        End Get
    End Property
    ''' <summary>
    ''' Tangential load is the pinion torque over the pinion's working radius, the same for both
    ''' members, with the diameter first divided by Inch; 100 in-lb on a 2.0 in working diameter is
    ''' 100 lb. The setter works the other way and writes this member's dblTorque.
    ''' </summary>
    Public Property dblToothLoad() As Double
        Get
            ' Always the pinion's torque over the pinion's working radius, so both members report
            ' the same load; only the Inch divisor comes from this member.
            Return objSpurSizingp.dblTorque / (0.5 * objSpurSizingp.dblWorkingPitchDiameter / myS.Inch)
        End Get
        Set(ByVal value As Double)
            ' The setter works on this instance's working diameter, so setting the load on the
            ' gear stores gear-side torque, which the gear's dblTorque getter then ignores.
            dblTorque = value * (0.5 * dblWorkingPitchDiameter / myS.Inch)
        End Set
    End Property
    ''' <summary>
    ''' Always the pinion instance's load, whichever member this is.
    ''' </summary>
    Public ReadOnly Property Wt() As String
        Get
            Return Format(objSpurSizingp.dblToothLoad, "0.0")
        End Get
    End Property
    ''' <summary>
    ''' Only external gears get a number. The helical test reads objSpurGear1 for both members.
    ''' </summary>
    Public ReadOnly Property ToothLoadSafe() As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then
                Return "External only"
            ElseIf objSpurGear1.isHelical Then
                Return "N/A"
            Else
                Return Format(dblToothLoadSafe, "#,##0.0")
            End If
        End Get
    End Property
    ''' <summary>
    ''' Reads and writes the RPM of the matching assembly-position object, so a change here is seen
    ''' everywhere that object is used.
    ''' </summary>
    Public Property dblRPM() As Double
        Get
            If blnPinion Then
                Return DefaultGTX.objAPSpurGear1.dblRPM
            Else
                Return DefaultGTX.objAPSpurGear2.dblRPM
            End If
        End Get
        Set(ByVal Value As Double)
            If blnPinion Then
                DefaultGTX.objAPSpurGear1.dblRPM = Value
            Else
                DefaultGTX.objAPSpurGear2.dblRPM = Value
            End If
        End Set
    End Property
    Public ReadOnly Property RPM() As String
        Get
            Return Format(dblRPM, "0.0###")
        End Get
    End Property
    Public ReadOnly Property dblSafeMaterialStress() As Double
        Get
            Return myS.sngSafeBendingStressPSI
        End Get
    End Property
    Public ReadOnly Property PitchLineVelocity() As String
        Get
            Return Format(dblPitchLineVelocity, "0.0")
        End Get
    End Property
    Public ReadOnly Property dblPitchLineVelocity() As Double
        Get
            ' Scales pitch diameter by Inch and multiplies by speed. Example: pitch diameter 2.0,
            ' Inch 1 and 1000 rpm give 0.262 × 2 × 1000 = 524.
            Return (0.262 * myS.dblPitchDiameter / myS.Inch) * dblRPM
        End Get
    End Property
    Public ReadOnly Property ToothThicknessArea() As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then
                Return "External only"
            Else
                ' The format string appends LengthUnits and "^2" so that the unit text prints
                ' after the number.
                Return Format(dblToothThicknessArea, myS.strDecimals & myS.LengthUnits & "^2")
            End If
        End Get
    End Property
    Public Property dblToothThicknessArea() As Double
        Get
            ' Recomputed on each read from the critical-section thickness found by the last
            ' Recalculate and the current face width.
            m_dblToothThicknessArea = dblsFToothThicknessAtCriticalSection * myS.dblFaceWidth
            Return m_dblToothThicknessArea
        End Get
        Set(ByVal value As Double)
            m_dblToothThicknessArea = value
        End Set
    End Property
    Public ReadOnly Property ToothThicknessPSIcap() As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then
                Return "External only"
            Else
                Return Format(dblToothThicknessPSIcap, "0.0")
            End If
        End Get
    End Property
    Public ReadOnly Property dblToothThicknessPSIcap() As Double
        Get
            ' Safe load over the area brought to square inches by dividing by Inch squared; the
            ' same conversion is used for the actual stress below.
            Return dblToothLoadSafe / (dblToothThicknessArea / (myS.Inch ^ 2))
        End Get
    End Property
    ''' <summary>
    ''' Safe power over input power. With zero input power the Double division gives infinity, or
    ''' NaN when both are zero, rather than an exception.
    ''' </summary>
    Public ReadOnly Property dblServiceFactorp() As Double
        Get
            Return dblHPSafep / dblHorsePower
        End Get
    End Property
    Public ReadOnly Property ServiceFactorp() As String
        Get
            ' Helical pairs show "N/A" because the safe-power path is only reported for spur
            ' gears; the test reads objSpurGear1 for both members.
            If objSpurGear1.isHelical Then
                Return "N/A"
            Else
                Return Format(dblServiceFactorp, "0.00")
            End If
        End Get
    End Property
    Public ReadOnly Property dblServiceFactorg() As Double
        Get
            Return dblHPSafeg / dblHorsePower
        End Get
    End Property
    Public ReadOnly Property ServiceFactorg() As String
        Get
            If objSpurGear1.isHelical Then
                Return "N/A"
            Else
                Return Format(dblServiceFactorg, "0.00")
            End If
        End Get
    End Property
    ''' <summary>
    ''' Power rating over input power, using dblPatp and dblPatg, which carry the stress-cycle,
    ''' safety, temperature and reliability factors the Lewis path leaves out.
    ''' </summary>
    Public ReadOnly Property dblServiceFactor2001p() As Double
        Get
            Return dblPatp / dblHorsePower
        End Get
    End Property
    Public ReadOnly Property ServiceFactor2001p() As String
        Get
            Return Format(dblServiceFactor2001p, "0.00")
        End Get
    End Property
    Public ReadOnly Property dblServiceFactor2001g() As Double
        Get
            Return dblPatg / dblHorsePower
        End Get
    End Property
    Public ReadOnly Property ServiceFactor2001g() As String
        Get
            Return Format(dblServiceFactor2001g, "0.00")
        End Get
    End Property
    Public ReadOnly Property ToothThicknessPSIactual() As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then
                Return "External only"
            Else
                Return Format(dblToothThicknessPSIactual, "0.0")
            End If
        End Get
    End Property
    Public ReadOnly Property dblToothThicknessPSIactual() As Double
        Get
            ' Same shape as the capacity figure, but with the actual pinion tangential load in
            ' place of the safe load.
            Return dblToothLoad / (dblToothThicknessArea / (myS.Inch ^ 2))
        End Get
    End Property
    Public ReadOnly Property dblToothLoadSafe() As Double
        Get
            ' Stress × face width × Y / normal pitch, then scaled by 600 / (600 + V). At V = 524
            ' that last factor is 600 / 1124 ≈ 0.534, so faster gears carry less.
            Return dblSafeMaterialStress * (myS.dblFaceWidth / myS.Inch) * dblYtoothFormFactor / myS.dblNormalPitch * (600 / (600 + dblPitchLineVelocity))
        End Get
    End Property
    Public ReadOnly Property Y_ToothFormFactor() As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then
                Return "External only"
            Else
                Return Format(dblYtoothFormFactor, "0.0000")
            End If
        End Get
    End Property
    Public Property dblYtoothFormFactor() As Double
        Get
            Return m_dblYtoothFormFactor
        End Get
        Set(ByVal Value As Double)
            m_dblYtoothFormFactor = Value
        End Set
    End Property
    Public ReadOnly Property dblKac() As Double
        Get
            Dim dbl1 As Double = objSpurSizingp.dblI / (objSpurGear1.dblKo * objSpurGear1.dblKv * objSpurGear1.dblKs * objSpurGear1.dblKm * objSpurGear1.dblCf * dblCG)
            Dim dbl2 As Double = objSpurGear1.dblSac / (objSpurGear1.dblCp * objSpurGear1.dblSH) * (objSpurGear1.dblZN * objSpurGear1.dblCH) / (objSpurGear1.dblKT * objSpurGear1.dblKR)
            Return dbl1 * dbl2 ^ 2
        End Get
    End Property
    Public ReadOnly Property Kac() As String
        Get
            Return Format(dblKac, "0.00")
        End Get
    End Property
    Public ReadOnly Property dblK() As Double
        Get
            ' Pinion load over objAPSpurGear2's default indexed value for False times the narrower
            ' face width, divided by CG and scaled by Inch squared.
            Dim dbl1 As Double = objSpurSizingp.dblToothLoad / (objAPSpurGear2(False) * dblF) * (1 / dblCG)
            Return dbl1 * objSpurGear1.Inch ^ 2
        End Get
    End Property
    Public ReadOnly Property K() As String
        Get
            Return Format(dblK, "0.00")
        End Get
    End Property
    ''' <summary>
    ''' Tooth ratio over ratio ± 1, with the sign chosen by whether the gear is internal. Example:
    ''' 40/20 teeth gives 2 / 3 ≈ 0.667 external or 2 / 1 = 2 internal; equal tooth counts on an
    ''' internal pair divide by zero.
    ''' </summary>
    Public ReadOnly Property dblCG() As Double
        Get
            If objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                Return dblmg / (dblmg - 1)
            Else
                Return dblmg / (dblmg + 1)
            End If
        End Get
    End Property
    Public ReadOnly Property CG() As String
        Get
            Return Format(dblCG, "0.00")
        End Get
    End Property
    ''' <summary>
    ''' Twice the centre distance over the same ratio ± 1 as dblCG. Example: centre distance 3 and
    ''' ratio 2 external gives 6 / 3 = 2.
    ''' </summary>
    Public ReadOnly Property dbld() As Double
        Get
            If objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                Return 2 * objAPSpurGear2.dblCenterDistanceActual / (dblmg - 1)
            Else
                Return 2 * objAPSpurGear2.dblCenterDistanceActual / (dblmg + 1)
            End If
        End Get
    End Property
    Public ReadOnly Property dblmg() As Double
        Get
            ' The / operator yields a Double even for integer tooth counts, so 45 over 20 gives
            ' 2.25, not 2.
            Return objSpurGear2.intNumberOfTeeth / objSpurGear1.intNumberOfTeeth
        End Get
    End Property
    Public ReadOnly Property dblsc() As Double
        Get
            Dim objS As Spur = objSpurGear2
            ' Square root of the pinion load times the gear's factors over face width and I,
            ' multiplied by objSpurGear1's Cp and scaled by Inch.
            Dim dbl1 As Double = objSpurGear1.dblCp * (objSpurSizingp.dblToothLoad * objS.dblKo * objS.dblKv * objS.dblKs * (objS.dblKm / (objAPSpurGear2(False) * dblF) * (objS.dblCf / objSpurSizingp.dblI))) ^ 0.5
            Return dbl1 * objSpurGear2.Inch
        End Get
    End Property
    Public ReadOnly Property sc() As String
        Get
            Return Format(dblsc, "#,##0.0")
        End Get
    End Property
    Public ReadOnly Property J_GeometryFactorBending() As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then
                Return "External only"
            Else
                Return Format(dblJGeometryFactorBending, "0.0000")
            End If
        End Get
    End Property
    Public Property dblJGeometryFactorBending() As Double
        Get
            Return m_dblJGeometryFactorBending
        End Get
        Set(ByVal value As Double)
            m_dblJGeometryFactorBending = value
        End Set
    End Property
    Public ReadOnly Property I_GeometryFactorPitting() As String
        Get
            ' Tests for External directly instead of for inequality, but the outcome matches the
            ' other per-member strings.
            If myS.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                Return Format(dblIGeometryFactorPitting, "0.00000")
            Else
                Return "External only"
            End If
        End Get
    End Property
    Public Property dblIGeometryFactorPitting() As Double
        Get
            Return m_dblIGeometryFactorPitting
        End Get
        Set(ByVal value As Double)
            m_dblIGeometryFactorPitting = value
        End Set
    End Property
    Public ReadOnly Property hF_HeightofLewisParabola() As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then
                Return "External only"
            Else
                Return Format(dblhFHeightofLewisParabola, myS.strDecimals & myS.LengthUnits)
            End If
        End Get
    End Property
    Public Property dblhFHeightofLewisParabola() As Double
        Get
            Return m_dblhFHeightofLewisParabola
        End Get
        Set(ByVal Value As Double)
            m_dblhFHeightofLewisParabola = Value
        End Set
    End Property
    Public ReadOnly Property Ch() As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then
                Return "External only"
            Else
                Return Format(dblCh, "0.0000")
            End If
        End Get
    End Property
    Public ReadOnly Property Kpsi() As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then
                Return "External only"
            Else
                Return Format(dblKu, "0.0000")
            End If
        End Get
    End Property

    Public ReadOnly Property mN() As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then
                Return "External only"
            Else
                Return Format(dblmN, "0.000000")
            End If
        End Get
    End Property
    Public ReadOnly Property mF() As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then
                Return "External only"
            Else
                Return Format(dblmF, "0.000000")
            End If
        End Get
    End Property
    Public ReadOnly Property Kf_StressCorrectionFactor() As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then
                Return "External only"
            Else
                ' Passes zeros so that dblKf returns the factor cached by the last Recalculate
                ' instead of computing with zero thickness and height.
                Return Format(dblKf(0, 0, 0), "0.0000")
            End If
        End Get
    End Property
    Public ReadOnly Property sF_ToothThicknessAtCriticalSection() As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then
                Return "External only"
            Else
                Return Format(dblsFToothThicknessAtCriticalSection, myS.strDecimals & myS.LengthUnits)
            End If
        End Get
    End Property
    Public Property dblsFToothThicknessAtCriticalSection() As Double
        Get
            Return m_dblsFToothThicknessAtCriticalSection
        End Get
        Set(ByVal Value As Double)
            m_dblsFToothThicknessAtCriticalSection = Value
        End Set
    End Property
    Public ReadOnly Property oF_MinRadOfCurvature() As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then
                Return "External only"
            Else
                Return Format(dbloFMinRadOfCurvature, myS.strDecimals & myS.LengthUnits)
            End If
        End Get
    End Property
    Public Property dbloFMinRadOfCurvature() As Double
        Get
            Return m_dbloFMinRadOfCurvature
        End Get
        Set(ByVal Value As Double)
            m_dbloFMinRadOfCurvature = Value
        End Set
    End Property
    ''' <summary>
    ''' Finds where the load line through the loaded tooth tip crosses the tooth centre line and
    ''' returns that distance from the gear centre; the load pressure angle comes back through
    ''' LoadPA. Example: load diameter 2.2, base 1.88 and thickness 0.1 give angles 0.548 and 0.045,
    ''' drop 0.0275, L ≈ 1.071, LoadPA ≈ 0.50 rad.
    ''' </summary>
    Public Function GetTopOfParabola(ByRef LoadPA As Double) As Double
        Dim dblST As Double
        Dim dblAngle1 As Double
        Dim dblAngle2 As Double
        Dim dblAngle3 As Double
        Dim dblDeltaL As Double
        Dim dblL As Double
        Dim dblLoadDiameter As Double
        If myS.External_Internal_Rack = Spur.ExternalInternalRack.External Then
            ' Loading type 0 loads at the outer diameter and 1 at the HPSTC diameter; any other
            ' value leaves diameter and thickness at zero, so the angle formulas below work on
            ' zeros.
            Select Case myS.intLoadingType
                Case 0
                    Dim dblMajorST As Double = myS.dblToothThicknessAtMajorDiameter
                    dblLoadDiameter = myS.dblMajorDiameter
                    dblST = dblMajorST
                Case 1
                    Dim dblHPSTC_ST As Double = myS.dblToothThicknessAtHPSTC
                    If blnPinion Then
                        ' Both branches ask objAPSpurGear2 for the HPSTC diameter, passing True
                        ' for the pinion and False for the gear.
                        dblLoadDiameter = DefaultGTX.objAPSpurGear2.dblHPSTC(True)
                    Else
                        dblLoadDiameter = DefaultGTX.objAPSpurGear2.dblHPSTC(False)
                    End If
                    dblST = dblHPSTC_ST
            End Select
            ' Angle1 is the pressure angle at the load diameter, and Angle2 is the half-angle the
            ' tooth thickness subtends there; their difference sets how far the load line drops
            ' along the centre line.
            dblAngle1 = ArcCos((myS.dblBaseDiameter) / (dblLoadDiameter))
            dblAngle2 = ArcSin((dblST / 2) / (dblLoadDiameter / 2))
            dblAngle3 = dblAngle1 - dblAngle2
            dblDeltaL = Tan(dblAngle3) * dblST / 2
            ' Distance from the centre to the chord midpoint at the load diameter, minus that
            ' drop.
            dblL = Sqrt((dblLoadDiameter / 2) ^ 2 - (dblST / 2) ^ 2) - dblDeltaL
            LoadPA = ArcCos((myS.dblBaseDiameter / 2) / dblL)
            Return dblL
        Else
            ' Internal gears take the same steps, but with loading type 0 they use the minor
            ' diameter, while the thickness is still the one at the major diameter.
            Select Case myS.intLoadingType
                Case 0
                    Dim dblMajorST As Double = myS.dblToothThicknessAtMajorDiameter
                    dblLoadDiameter = myS.dblMinorDiameter
                    dblST = dblMajorST
                Case 1
                    Dim dblHPSTC_ST As Double = myS.dblToothThicknessAtHPSTC
                    If blnPinion Then
                        dblLoadDiameter = DefaultGTX.objAPSpurGear2.dblHPSTC(True)
                    Else
                        dblLoadDiameter = DefaultGTX.objAPSpurGear2.dblHPSTC(False)
                    End If
                    dblST = dblHPSTC_ST
            End Select
            dblAngle1 = ArcCos((myS.dblBaseDiameter) / (dblLoadDiameter))
            dblAngle2 = ArcSin((dblST / 2) / (dblLoadDiameter / 2))
            dblAngle3 = dblAngle1 - dblAngle2
            dblDeltaL = Tan(dblAngle3) * dblST / 2
            dblL = Sqrt((dblLoadDiameter / 2) ^ 2 - (dblST / 2) ^ 2) - dblDeltaL
            LoadPA = ArcCos((myS.dblBaseDiameter / 2) / dblL)
            Return dblL
        End If
    End Function
    ''' <summary>
    ''' Locates the critical section by scanning the rotated outline for the turning point of a
    ''' parabola-fit value. Results are cached so that a call with blnRecalulate False returns them
    ''' without rebuilding the outline; only method 0 is implemented, and other methods return False
    ''' with outputs untouched.
    ''' </summary>
    Public Function GetToothThicknessAtCriticalPoint(ByVal blnRecalulate As Boolean, _
                                                     ByRef t As Double, _
                                                     ByRef h As Double, _
                                                     ByRef LoadPA As Double, _
                                                     ByRef RadiusCurvature As Double, _
                                                     ByRef FocalLength As Double, _
                                                     ByRef TopOfParola As Double, _
                                                     ByVal intSpurSizingMethod As Short) As Boolean
        ' Static locals in an instance method belong to this SpurSizing object, so the pinion and
        ' gear keep separate caches across calls.
        Static dblLastT As Double
        Static dblLastH As Double
        Static dblLastLoadPA As Double
        Static dblLastFocalLength As Double
        Static dblLastY As Double
        Static dblLastRadiusCurvature As Double
        Dim dblAngleArc As Double
        Dim dblHTD As Double
        Dim ANG2 As Double
        Dim T1 As Double = 0
        Dim T2 As Double = 0
        Dim T3 As Double = 0
        Dim lastX1 As Double = 0
        Dim X1 As Double
        Dim X2 As Double
        Dim X3 As Double
        Dim x As Double
        Dim dblMyTopOfParabola As Double
        If blnRecalulate Then
            ' Rotation applied to every outline point before the scan: 180 / N, which is 9 for a
            ' 20-tooth member.
            dblAngleArc = 180 / myS.intNumberOfTeeth
            dblHTD = myS.dblHobProtuberance
            ' Protuberance is swapped for a tenth of the circular pitch only while the outline is
            ' built, then put back, so the stored gear keeps its own value.
            myS.dblHobProtuberance = myS.dblCirclePitch / 10
            ' The array is rebuilt from scratch here each time; GetMinRadiusOfCurvature below
            ' relies on it being current.
            CreateToothArray(myS, m_DB, True, 0, 0, CType(objSpurSizingp.UseMinimumToothThickness, MaterialCondition), False, False)
            myS.dblHobProtuberance = dblHTD
            dblMyTopOfParabola = GetTopOfParabola(dblLastLoadPA)
            ' Stored doubled and halved again wherever it is read back, so dblLastY / 2 is always
            ' the distance GetTopOfParabola returned.
            dblLastY = dblMyTopOfParabola * 2
            For intCt As Integer = 0 To m_DB.Length - 1 Step 2
                Call RotatePointDBL(m_DB(intCt + 0), m_DB(intCt + 1), 0, 0, dblAngleArc)
            Next
            If intSpurSizingMethod = 0 Then
                ' Scans the second half of the array two values at a time, reading m_DB(intCt - 1)
                ' against the top of the parabola and m_DB(intCt) as the other coordinate.
                For intCt As Integer = CInt(m_DB.Length / 2) To m_DB.Length - 1 Step 2
                    ' X1 is how far the sample lies below the parabola top. The other coordinate
                    ' is scaled by the pinion's helical factor, and from the two a fitted value X3
                    ' is formed.
                    X1 = dblLastY / 2 - m_DB(intCt - 1)
                    x = m_DB(intCt) * objSpurGear1.dblHelicalFactor
                    ANG2 = Atan(x / 2 / X1)
                    X2 = x / Sin(ANG2 * 2)
                    X3 = (X2 - X1) * 2
                    'Treats all of the curve as the critical point, solving for the flattest slope.
                    If T2 <> 0 Then
                        ' The scan stops at the first sample whose X3 is larger than the previous
                        ' one, so the previous sample is the turning point. Example: X3 values
                        ' 0.40, 0.35, 0.33, 0.34 stop on the fourth and report the third.
                        If T2 < X3 Then
                            ' Height from the two bracketing samples: their summed coordinates
                            ' over 4, divided by the tangent of their mean half-angle.
                            Dim dblHeight As Double = (x + T1) / 4 / Tan((ANG2 + T3) / 2)
                            dblLastT = Abs(x + T1)
                            ' Focal length is a quarter of the two bracketing X3 values summed:
                            ' 0.33 and 0.34 give 0.1675.
                            dblLastFocalLength = Abs((T2 + X3) / 4)
                            ' Reads m_DB after the rotation above, so the minimum radius is
                            ' sampled from the same outline the scan used.
                            dblLastRadiusCurvature = Me.GetMinRadiusOfCurvature
                            dblLastH = dblHeight
                            FocalLength = dblLastFocalLength
                            LoadPA = dblLastLoadPA
                            TopOfParola = dblLastY / 2
                            RadiusCurvature = dblLastRadiusCurvature
                            ' Returned thickness is twice the previous sample's coordinate, and
                            ' the returned height is that sample's distance below the top; the
                            ' cache keeps the bracketing-pair values computed above.
                            t = Abs(T1) * 2
                            h = lastX1
                            Return True
                        End If
                    End If
                    ' Carries this sample's height, coordinate, half-angle and X3 forward as the
                    ' previous sample for the next test.
                    lastX1 = X1
                    T1 = x
                    T3 = ANG2
                    T2 = X3
                Next
            End If
        Else
            ' Cached path. It returns whatever the last successful recalculation stored, or zeros
            ' if none has succeeded for this instance.
            t = dblLastT
            h = dblLastH
            FocalLength = dblLastFocalLength
            LoadPA = dblLastLoadPA
            TopOfParola = dblLastY / 2
            RadiusCurvature = dblLastRadiusCurvature
            Return True
        End If
        ' Reached when the scan finds no turning point or the method is not 0; the ByRef outputs
        ' then keep the values the caller passed in.
        Return False
    End Function
    ''' <summary>
    ''' Narrows a turning point found between two samples by stepping 20 equal fractions from one to
    ''' the other and applying the same rising-X3 test; it returns False if X3 never rises within
    ''' those steps.
    ''' </summary>
    Private Function RefineCriticalSection(ByVal myTopOfParola As Double, ByVal Y As Double, ByVal lastY As Double, ByVal X1 As Double, ByVal lastX1 As Double, ByRef t As Double, ByRef h As Double) As Boolean
        Dim intRefinement As Short = 20
        Dim dblLoop As Short
        Dim Y1 As Double
        Dim X2 As Double
        Dim X3 As Double
        Dim x As Double
        Dim Y2 As Double = 0
        Dim lastX3 As Double = 0
        Dim ANG2 As Double
        For dblLoop = 1 To intRefinement
            ' Both the height and the coordinate are interpolated linearly: at step 10 of 20 each
            ' is halfway between the two samples.
            Y1 = myTopOfParola / 2 - lastX1 - (lastX1 - X1) * (dblLoop / intRefinement)
            x = Y + (lastY - Y) * (dblLoop / intRefinement)
            ANG2 = Atan(x / 2 / Y1)
            X2 = x / Sin(ANG2 * 2)
            X3 = (X2 - Y1) * 2
            If lastX3 <> 0 Then
                ' As in the coarse scan, the first step whose X3 exceeds the previous one is
                ' reported, using the previous step's coordinate summed with this one for the
                ' thickness.
                If lastX3 < X3 Then
                    t = Abs(x + Y2)
                    h = lastX1 - (lastX1 - X1) * (dblLoop / intRefinement)
                    Return True
                End If
            End If
            Y2 = x
            lastX3 = X3
        Next
        Return False
    End Function
    Public ReadOnly Property dblu() As Double
        Get
            ' Helix angle in radians; a spur member with a zero helix angle gives 0.
            Return myS.dblHelicalAngle * (PI / 180)
        End Get
    End Property
    Public ReadOnly Property dblKu() As Double
        Get
            ' Contact ratios up to 1, which include every spur member since dblmF is then 0, give
            ' a factor of 1.
            If dblmF <= 1 Then
                Return 1
            Else
                Dim dblur As Double = Me.dblur
                Dim dblu As Double = Me.dblu
                Return Cos(dblur) * Cos(dblu)
            End If
        End Get
    End Property
    Public ReadOnly Property dblur() As Double
        Get
            ' A zero cosine would divide by zero, so 0 is returned instead.
            If Cos(dblAr) = 0 Then
                Return 0
            Else
                Return Atan(Tan(dblub) / Cos(dblAr))
            End If
        End Get
    End Property
    Public ReadOnly Property dblAr() As Double
        Get
            If dblCr <> 0 Then
                ' Arc cosine of summed base radii over centre distance. Example: radii 0.9397 and
                ' 1.8794 at centre distance 3.0 give 2.8191 / 3 ≈ 0.9397, so about 0.349 rad. A
                ' zero centre distance returns 99 as is.
                Return ArcCos((dblRb2 + dblRb1) / dblCr)
            Else
                Return 99
            End If
        End Get
    End Property
    Public ReadOnly Property dblCr() As Double
        Get
            Return objAPSpurGear2.dblCenterDistanceActual
        End Get
    End Property
    Public ReadOnly Property dblRb2() As Double
        Get
            Return objSpurGear2.dblBaseDiameter / 2
        End Get
    End Property
    Public ReadOnly Property dblRb1() As Double
        Get
            Return objSpurGear1.dblBaseDiameter / 2
        End Get
    End Property
    Public ReadOnly Property dblub() As Double
        Get
            Dim dblpN As Double = Me.dblpN
            ' Base pitch is rescaled by normal pitch over Inch before the ratio is taken. A ratio
            ' of 1 or more would fall outside the arc cosine's domain, so 0 is returned.
            Dim dblpb As Double = Me.dblpb / objSpurGear2.Inch * objSpurGear2.dblNormalPitch
            If dblpN / dblpb >= 1 Then
                Return 0
            Else
                Return ArcCos(dblpN / dblpb)
            End If
        End Get
    End Property
    Public ReadOnly Property dblpb() As Double
        Get
            ' Circumference of the base circle per tooth: base diameter 1.8794 with 20 teeth gives
            ' about 0.2952.
            Return 2 * PI * myS.dblBaseDiameter / 2 / myS.intNumberOfTeeth
        End Get
    End Property

    Public ReadOnly Property dblpN() As Double
        Get
            Return (PI * Cos(dblAn))
        End Get
    End Property
    Public ReadOnly Property dblAn() As Double
        Get
            Return myS.dblNormalPressureAngle * (PI / 180)
        End Get
    End Property
    Public ReadOnly Property dblst() As Double
        Get
            ' Tangential load times the factors of this member, scaled by diametral pitch over
            ' face width in Inch units, and divided by the stored J, so J must come from a prior
            ' Recalculate.
            Return dblWt * myS.dblKo * myS.dblKv * myS.dblKs * (myS.dblDiametralPitch / (dblF / myS.Inch)) * (myS.dblKm * myS.dblKB / dblJGeometryFactorBending)
        End Get
    End Property
    Public ReadOnly Property st() As String
        Get
            Return Format(dblst, "#,##0.0")
        End Get
    End Property
    Public ReadOnly Property dblWt() As Double
        Get
            ' Power over pitch-line velocity; with V = 0 the Double division gives infinity or
            ' NaN.
            Return (33000 * dblHorsePower) / dblPitchLineVelocity
        End Get
    End Property
    Public ReadOnly Property dblmF() As Double
        Get
            If myS.isHelical Then
                ' Face width in Inch units times normal pitch, over the axial pitch; spur members
                ' skip this and return 0.
                Dim dblF As Double = myS.dblFaceWidth / myS.Inch * myS.dblNormalPitch
                Return dblF / dblPx
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property dblF() As Double
        Get
            ' The narrower face width; on equal widths the gear's value is returned, which is the
            ' same number.
            If objSpurGear1.dblFaceWidth < objSpurGear2.dblFaceWidth Then
                Return objSpurGear1.dblFaceWidth
            Else
                Return objSpurGear2.dblFaceWidth
            End If
        End Get
    End Property
    Public ReadOnly Property dblLmin() As Double
        Get
            ' Helical members choose a branch by the fractional parts of the two contact ratios,
            ' which keeps the subtracted term positive; a zero numerator or zero cosine in the
            ' first branch falls back to the face width.
            If myS.isHelical Then
                Dim dbllt As Double = 1
                Dim dblZI As Double
                If dblna <= 1 - dblnr Then
                    dblZI = dblmp * dbllt - dblna * dblnr * dblPx
                    Dim COSUB As Double = Cos(dblub)
                    If dblZI = 0 Or COSUB = 0 Then Return dblF Else Return dblZI / COSUB
                Else
                    dblZI = (dblmp * dbllt - (1 - dblna) * (1 - dblnr) * dblPx)
                    Dim COSUB As Double = Cos(dblub)
                    Return dblZI / COSUB
                End If
            Else
                If dblmp < 2 Then Return dblF Else Return dblF
            End If
        End Get
    End Property
    Public ReadOnly Property Lmin() As String
        Get
            Return Format(dblLmin, "0.00")
        End Get
    End Property
    Public ReadOnly Property dblPx() As Double
        Get
            ' Pi over the sine of the helix angle; at 30 degrees that is 2π ≈ 6.283, and at 0 the
            ' division gives infinity, which the helical-only callers never reach.
            Return PI / Sin(myS.dblHelicalAngle * (PI / 180))
        End Get
    End Property
    Public ReadOnly Property dblna() As Double
        Get
            ' Fractional part only: an axial ratio of 2.3 gives 0.3.
            Return dblmF - Truncate(dblmF)
        End Get
    End Property
    Public ReadOnly Property dblnr() As Double
        Get
            Return dblmp - Truncate(dblmp)
        End Get
    End Property
    Public ReadOnly Property dblmp() As Double
        Get
            Dim ANG2, DX, DY, A1, ANG3, LPV, DD As Double
            ' Only the DD output of dblLPSTC is used here; the return value and the other ByRef
            ' outputs are discarded.
            Dim Result As Double = objAPSpurGear2.dblLPSTC(True, ANG2, DX, DY, A1, ANG3, LPV, DD)
            Return DD / dblpb
        End Get
    End Property
    Public ReadOnly Property dblmN() As Double
        Get
            If myS.isHelical Then
                ' Helical members share load over the minimum contact length, spur members take 1;
                ' a zero dblLmin would give infinity.
                Return 1 / dblLmin
            Else
                Return 1
            End If
        End Get

    End Property
    ''' <summary>
    ''' Lewis-style form factor from thickness, height and load angle. Example: equal load and
    ''' working angles, sF = hF = 0.2, Ch = Ku = 1 and load angle 0.5 give 1 / (30 − 2.731) ≈
    ''' 0.0367, then × 10 / 1 for DP 10 and Inch 1 ≈ 0.367.
    ''' </summary>
    Public Function dblYlewis(ByVal sF As Double, ByVal hF As Double, ByVal dblAnL As Double) As Double
        Dim dbl1 As Double = Cos(dblAnL) / Cos(dblAnr)
        Dim dbl2 As Double = 6 * hF / (sF ^ 2 * dblCh)
        Dim dbl3 As Double = Tan(dblAnL) / sF
        Dim dblY As Double = dblKu / (dbl1 * (dbl2 - dbl3))
        Return dblY * myS.dblDiametralPitch / myS.Inch
    End Function
    Public Function dblJ(ByVal sF As Double, ByVal hF As Double, ByVal dblAnL As Double, ByVal mKf As Double, ByVal RadiusCurvature As Double) As Double
        Dim dblCV As Double = Me.dblCV
        Dim dblmN As Double = Me.dblmN
        ' Only the form factor, the two helical factors and the Kf argument enter the result.
        Return dblYtoothFormFactor * dblCV / (mKf * dblmN)
    End Function
    Public Function dblI() As Double
        Dim ANG2, DX, DY, A1, ANG3, LPV, DD As Double
        ' DX and LPV from dblLPSTC feed the curvature terms; helical pairs with axial ratio above
        ' 1 replace DX with a value from the mean pinion radius.
        Dim Result As Double = objAPSpurGear2.dblLPSTC(True, ANG2, DX, DY, A1, ANG3, LPV, DD)
        Dim dblRm2 As Double
        If objSpurGear2.isHelical Then
            If dblmF > 1 Then
                dblRm2 = Math.Sqrt(dblRm1 ^ 2 - dblRb1 ^ 2)
            Else
                dblRm2 = DX
            End If
        Else
            dblRm2 = DX
        End If
        Dim Denominator As Double
        ' Internal gears add DX to LPV and subtract the reciprocal term, and external pairs do the
        ' opposite, matching the sign change in the diameter term below.
        If objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
            Denominator = LPV + dblRm2
        Else
            Denominator = LPV - dblRm2
        End If
        Dim dblNumerator As Double = Cos(dblAr) * dblCV ^ 2
        Dim dbl1 As Double
        Dim dbl2 As Double
        If objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
            dbl1 = (1 / dblRm2 - 1 / Denominator)
            dbl2 = (2 * objAPSpurGear2.dblCenterDistanceActual / (objAPSpurGear2.sngGearRatio - 1))
        Else
            dbl1 = (1 / dblRm2 + 1 / Denominator)
            dbl2 = (2 * objAPSpurGear2.dblCenterDistanceActual / (objAPSpurGear2.sngGearRatio + 1))
        End If
        ' Working-angle cosine times CV squared, over the curvature sum, the diameter term and the
        ' load-sharing factor; a gear ratio of exactly 1 on an internal pair makes the diameter
        ' term divide by zero.
        Dim dblCalc As Double = dblNumerator / (dbl1 * dbl2 * dblmN)
        Return dblCalc
    End Function

    Public ReadOnly Property dblCV() As Double
        Get
            Dim ANG2, A1, ANG3, LPV, DD As Double
            Dim DY, DX, RSS As Double
            ' Spur members and helical ones with axial ratio above 1 return 1; only low-overlap
            ' helical members compute a reduced value.
            If Not myS.isHelical Then
                Return 1
            Else
                If dblmF <= 1 Then
                    Dim FirstResult As Double = objAPSpurGear2.dblLPSTC(True, ANG2, DX, DY, A1, ANG3, LPV, DD)
                    RSS = DX
                    Dim Denominator1 As Double
                    Dim Denominator2 As Double
                    If objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                        Denominator1 = LPV + RSS
                        Denominator2 = LPV + dblpm1
                    Else
                        Denominator1 = LPV - RSS
                        Denominator2 = LPV - dblpm1
                    End If
                    ' The square root is taken of a value that can fall below zero for extreme
                    ' geometry, in which case the Double result is NaN.
                    Dim dblCalc As Double = 1 - dblmF * (1 - (dblpm1 * Denominator2 * DD) / (RSS * Denominator1 * dblpN))
                    Return dblCalc ^ 0.5
                Else
                    Return 1
                End If
            End If
        End Get
    End Property
    Public ReadOnly Property dblpm1() As Double
        Get
            Dim rm1 As Double = Me.dblRm1
            Dim rb1 As Double = Me.dblRb1
            Return ((rm1 ^ 2 - rb1 ^ 2) ^ 0.5)
        End Get
    End Property
    ''' <summary>
    ''' Midpoint between the pinion tip and the mating tip measured from the pinion centre, with the
    ''' sign flipped for internal gears; racks return 1.
    ''' </summary>
    Public ReadOnly Property dblRm1() As Double
        Get
            If myS.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                Return 0.5 * (dblRo1 + (dblCr - dblRo2))
            ElseIf myS.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                Return 0.5 * (dblRo1 - (dblCr - dblRo2))
            Else
                Return 1
            End If
        End Get
    End Property
    Public ReadOnly Property dblRo1() As Double
        Get
            Return objSpurGear1.dblMajorDiameter / 2
        End Get
    End Property
    Public ReadOnly Property dblRo2() As Double
        Get
            ' For an internal gear the tips lie on the minor diameter, so that diameter sets its
            ' tip radius.
            If objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                Return objSpurGear2.dblMinorDiameter / 2
            Else
                Return objSpurGear2.dblMajorDiameter / 2
            End If
        End Get
    End Property
    Public ReadOnly Property dblLoadPDdeg() As Double
        Get
            Dim dblLoadPA As Double
            ' Recomputes the load point instead of using the cached angle, and converts radians to
            ' degrees: 0.5 rad gives about 28.65.
            Call GetTopOfParabola(dblLoadPA)
            Return (dblLoadPA / (PI / 180))
        End Get
    End Property
    Public ReadOnly Property LoadPAdeg() As String
        Get
            If myS.External_Internal_Rack <> Spur.ExternalInternalRack.External Then
                Return "External only"
            Else
                Return Format(dblLoadPDdeg, "0.00deg")
            End If
        End Get
    End Property
    Public ReadOnly Property Px() As Double
        Get
            Return PI / Sin(myS.dblHelicalAngle * (PI / 180))
        End Get
    End Property
    Public ReadOnly Property CV() As String
        Get
            Return Format(dblCV, "0.000000")
        End Get
    End Property
    ''' <summary>
    ''' Default property, so Me.dblKf(...) can be written as Me(...). With a 20-degree angle the
    ''' exponents are 0.1788, 0.1523 and 0.4512; sF 0.2, radius 0.04 and hF 0.2 give 0.1788 +
    ''' 5^0.1523 × 1 ≈ 1.457. The result is cached in m_dblKf.
    ''' </summary>
    Default Public Property dblKf(ByVal sF As Double, ByVal hF As Double, ByVal RadiusCurvature As Double) As Double
        Get
            ' Both zero is the display request; returning the cache avoids dividing by a zero
            ' height and radius.
            If sF = 0 And hF = 0 Then Return m_dblKf
            Dim dblb1 As Double = 0.331 - 0.436 * (myS.dblNormalPressureAngle * PI / 180)
            Dim dblb2 As Double = 0.324 - 0.492 * (myS.dblNormalPressureAngle * PI / 180)
            Dim dblb3 As Double = 0.261 + 0.545 * (myS.dblNormalPressureAngle * PI / 180)
            m_dblKf = dblb1 + (sF / RadiusCurvature) ^ dblb2 * (sF / hF) ^ dblb3
            Return m_dblKf
        End Get
        Set(ByVal Value As Double)
            m_dblKf = Value
        End Set
    End Property
    Public ReadOnly Property GetMinRadiusOfCurvature() As Double
        Get
            ' When the hob tip sets the radius, the fillet coefficient over normal pitch is
            ' returned at once and the outline is not read.
            If myAP.intUseHobTipAsMinRadius = 1 Then
                Return myS.dblFilletCoef / myS.dblNormalPitch
            End If
            Dim lngArrayCt As Integer
            Dim thisRadiusOfCurvature As Double
            Dim leastRadiusOfCurvature As Double
            ' Samples the radius from three consecutive coordinate pairs around each index, from
            ' the middle to three quarters of the array, keeping the smallest; the first sample
            ' seeds the minimum.
            For lngArrayCt = CInt(m_DB.Length / 2) To CInt(m_DB.Length * 0.75) Step 2
                thisRadiusOfCurvature = RadiusOfCurvature(m_DB(lngArrayCt - 3), m_DB(lngArrayCt - 2), m_DB(lngArrayCt - 1), m_DB(lngArrayCt), m_DB(lngArrayCt + 1), m_DB(lngArrayCt + 2))
                If leastRadiusOfCurvature <> 0 Then
                    If thisRadiusOfCurvature < leastRadiusOfCurvature Then
                        leastRadiusOfCurvature = thisRadiusOfCurvature
                    End If
                Else
                    leastRadiusOfCurvature = thisRadiusOfCurvature
                End If
            Next
            Return leastRadiusOfCurvature
        End Get
    End Property
    ''' <summary>
    ''' Radius of the circle through three points: product of the side lengths over twice the
    ''' absolute cross term. Points (0,0), (1,1), (2,0) give 4 / 4 = 1. Collinear points make the
    ''' denominator zero.
    ''' </summary>
    Public ReadOnly Property RadiusOfCurvature(ByVal x1, ByVal y1, ByVal x2, ByVal y2, ByVal x3, ByVal y3) As Object
        Get
            Dim d1 As Double = ((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
            Dim d2 As Double = ((x2 - x3) ^ 2 + (y2 - y3) ^ 2)
            Dim d3 As Double = ((x3 - x1) ^ 2 + (y3 - y1) ^ 2)
            Dim Delta As Double = Sqrt(d1 * d2 * d3)
            Dim Denominator As Double = 2 * Abs(x1 * y2 + x2 * y3 + x3 * y1 - x1 * y3 - x2 * y1 - x3 * y2)
            Return (Delta / Denominator)
        End Get
    End Property
    Public ReadOnly Property dblCh() As Double
        Get
            ' Spur pairs and helical pairs with axial ratio up to 1 return 1.
            If Not objSpurGear2.isHelical Then Return 1
            If dblmF > 1 Then
                ' Example: helix 30 and pressure angle 20 give atan(0.5774 × 0.3420) ≈ 11.17
                ' degrees, scaled to 0.1117, then 1 / (1 − √(0.1117 × 0.8883)) ≈ 1.46.
                Dim dblAngle As Double = Atan(Tan(objSpurGear2.dblHelicalAngle * (PI / 180)) * Sin(objSpurGear2.dblNormalPressureAngle * (PI / 180)))
                dblAngle = dblAngle / (PI / 180)
                dblAngle = dblAngle / 100
                Dim dblCh1 As Double = ((dblAngle * (1 - dblAngle)) ^ 0.5)
                dblCh1 = 1 - dblCh1
                dblCh1 = 1 / dblCh1
                Return dblCh1
            Else
                Return 1
            End If
        End Get
    End Property
    Public ReadOnly Property dblPatp() As Double
        Get
            ' Pinion power rating: speed and objAPSpurGear2's default indexed value for False,
            ' over the overload terms, times face-to-pitch ratio, geometry term and allowable
            ' stress. It uses this instance's J, whichever member this is.
            Dim part1 As Double = PI * objAPSpurGear1.dblRPM * (objAPSpurGear2(False) / objSpurGear1.Inch)
            Dim part2 As Double = 396000 * objSpurGear1.dblKo * objSpurGear1.dblKv
            Dim dblFaceRatio As Double = dblF / objSpurGear1.Inch / objSpurGear1.dblDiametralPitch
            Dim dblGeometry As Double = dblJGeometryFactorBending / (objSpurGear1.dblKs * objSpurGear1.dblKm * objSpurGear1.dblKB)
            Dim dblAllowable As Double = objSpurGear1.sngSafeBendingStressPSI * objSpurGear1.dblYN / (objSpurGear1.dblSF * objSpurGear1.dblKT * objSpurGear1.dblKR)
            Return part1 / part2 * dblFaceRatio * dblGeometry * dblAllowable
        End Get
    End Property
    Public ReadOnly Property Patp() As String
        Get
            Return Format(dblPatp, "0.000")
        End Get
    End Property
    Public ReadOnly Property dblPatg() As Double
        Get
            ' Same rating for the gear, with the gear's factors, speed and objAPSpurGear2's
            ' default indexed value for True.
            Dim part1 As Double = PI * objAPSpurGear2.dblRPM * (objAPSpurGear2(True) / objSpurGear2.Inch) / (396000 * objSpurGear2.dblKo * objSpurGear2.dblKv)
            Dim dblFaceRatio As Double = dblF / objSpurGear2.Inch / objSpurGear2.dblDiametralPitch
            Dim dblGeometry As Double = dblJGeometryFactorBending / (objSpurGear2.dblKs * objSpurGear2.dblKm * objSpurGear2.dblKB)
            Dim dblAllowable As Double = objSpurGear2.sngSafeBendingStressPSI * objSpurGear2.dblYN / (objSpurGear2.dblSF * objSpurGear2.dblKT * objSpurGear2.dblKR)
            Return part1 * dblFaceRatio * dblGeometry * dblAllowable
        End Get
    End Property
    Public ReadOnly Property Patg() As String
        Get
            Return Format(dblPatg, "0.000")
        End Get
    End Property
    Public ReadOnly Property dblTorqueMaxp() As Double
        Get
            ' Safe load times the pinion pitch radius in Inch units: 500 lb on a 2.0 pitch
            ' diameter gives 500 in-lb.
            Return dblToothLoadSafe * objSpurGear1.dblPitchDiameter / objSpurGear1.Inch / 2
        End Get
    End Property
    Public ReadOnly Property dblTorqueMaxg() As Double
        Get
            ' Uses the same safe load as the pinion figure but the gear's pitch radius.
            Return dblToothLoadSafe * objSpurGear2.dblPitchDiameter / objSpurGear2.Inch / 2
        End Get
    End Property
    Public ReadOnly Property dblHPSafep() As Double
        Get
            ' Torque times pinion speed over 63025: 500 in-lb at 1000 rpm gives about 7.93.
            Dim dblHPSafe As Double = dblTorqueMaxp * objAPSpurGear1.dblRPM / 63025
            Return dblHPSafe
        End Get
    End Property
    Public ReadOnly Property HPSafep() As String
        Get
            If objSpurGear1.isHelical Then
                Return "N/A"
            Else
                Return Format(dblHPSafep, "#,##0.00")
            End If
        End Get
    End Property
    Public ReadOnly Property HPSafeg() As String
        Get
            If objSpurGear1.isHelical Then
                Return "N/A"
            Else
                Return Format(dblHPSafeg, "#,##0.00")
            End If
        End Get
    End Property
    Public ReadOnly Property dblHPSafeg() As Double
        Get
            Return dblTorqueMaxg * objAPSpurGear2.dblRPM / 63025
        End Get
    End Property
    Public ReadOnly Property TorqueMaxp() As String
        Get
            If objSpurGear1.isHelical Then
                Return "N/A"
            Else
                Return Format(dblTorqueMaxp, "#,##0.0")
            End If
        End Get
    End Property
    Public ReadOnly Property TorqueMaxg() As String
        Get
            If objSpurGear1.isHelical Then
                Return "N/A"
            Else
                Return Format(dblTorqueMaxg, "#,##0.0")
            End If
        End Get
    End Property
    Public ReadOnly Property dblAnr() As Double
        Get
            ' Working pressure angle from objAPSpurGear2, converted to radians by multiplying with
            ' π / 180.
            Return objAPSpurGear2.dblWorkingPressureAngle(objAPSpurGear2, objAPSpurGear1) * PI / 180
        End Get
    End Property
    ''' <summary>
    ''' Collects labelled rows for both members into a flat four-column array, then writes it to
    ''' Excel through late-bound COM, to a padded text table, or to quoted comma text. The current
    ''' thread's culture is switched to en-US for the whole method and put back on each exit path.
    ''' </summary>
    Public Sub CreateDataFile(ByVal FileType As DataFileType)
        Dim strCell1 As String
        Dim strCell3 As String
        Dim strShortName As String
        ' Flat row store: every four consecutive cells are term, symbol, pinion value and gear
        ' value. It starts with one row, the heading.
        Dim TheData(3) As Object
        Dim CultureInfo As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
        ' Forces en-US so that Format writes a period for decimals and commas for grouping in
        ' every output; the user's culture is saved just above.
        Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US", False)
        ' Assembly name with the ".gtx" text and any backslashes removed, used in file names and
        ' headers.
        strShortName = Replace(DefaultGTX.objSpurAssy.strSimpleAssyName, ".gtx", "")
        strShortName = Replace(strShortName, "\", "")
        Dim strNot As String = "~"
        ' A leading "~" marks rows whose one value belongs to the pair; text output centres it
        ' across both columns, while Excel gets an empty prefix and shows the two cells as
        ' written.
        If FileType = DataFileType.Excel Then strNot = ""

        ' HEADING
        TheData(TheData.Length - 4) = "INPUT DATA"
        TheData(TheData.Length - 3) = ""
        TheData(TheData.Length - 2) = ""
        TheData(TheData.Length - 1) = ""

        ' Each ReDim Preserve appends one four-cell row, and the Length − 4 to Length − 1 indexes
        ' then address that new row.
        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Revolutions Per Minute"
        TheData(TheData.Length - 3) = "RPM"
        TheData(TheData.Length - 2) = objSpurSizingp.RPM
        TheData(TheData.Length - 1) = objSpurSizingg.RPM

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Torque IN LBS"
        TheData(TheData.Length - 3) = "T"
        TheData(TheData.Length - 2) = objSpurSizingp.Torque
        TheData(TheData.Length - 1) = objSpurSizingg.Torque

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Input Horse Power"
        TheData(TheData.Length - 3) = "HP"
        TheData(TheData.Length - 2) = objSpurSizingp.HorsePower
        TheData(TheData.Length - 1) = "n/a"

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Tooth Load, LBS (along pitch line)"
        TheData(TheData.Length - 3) = "REQ WP"
        ' The tilde copy goes in the pinion column and the plain copy in the gear column, so Excel
        ' shows the value twice and text shows it once.
        TheData(TheData.Length - 2) = strNot & objSpurSizingp.ToothLoad
        TheData(TheData.Length - 1) = objSpurSizingp.ToothLoad

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Ultimate Tensile PSI"
        TheData(TheData.Length - 3) = ""
        TheData(TheData.Length - 2) = objSpurGear1.Tensile_Strength_Ultimate_PSI
        TheData(TheData.Length - 1) = objSpurGear2.Tensile_Strength_Ultimate_PSI

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Safe Material Stress (Static) PSI"
        TheData(TheData.Length - 3) = "S"
        TheData(TheData.Length - 2) = objSpurGear1.Safe_Bending_Strength_PSI
        TheData(TheData.Length - 1) = objSpurGear2.Safe_Bending_Strength_PSI

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Pitch Line Velocity Feet/Minute"
        TheData(TheData.Length - 3) = "V"
        TheData(TheData.Length - 2) = strNot & objSpurSizingp.PitchLineVelocity
        TheData(TheData.Length - 1) = objSpurSizingp.PitchLineVelocity

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Number of Teeth"
        TheData(TheData.Length - 3) = ""
        TheData(TheData.Length - 2) = objSpurGear1.Number_of_teeth.ToString
        TheData(TheData.Length - 1) = objSpurGear2.Number_of_teeth.ToString

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Diametral Pitch, Normal"
        TheData(TheData.Length - 3) = "DPn"
        TheData(TheData.Length - 2) = strNot & objSpurGear1.Pitch_Diametral_Normal
        TheData(TheData.Length - 1) = objSpurGear1.Pitch_Diametral_Normal

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Helix Angle"
        TheData(TheData.Length - 3) = "PSI(s)"
        TheData(TheData.Length - 2) = strNot & objSpurGear1.Helix_Angle
        TheData(TheData.Length - 1) = objSpurGear1.Helix_Angle

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Face Width"
        TheData(TheData.Length - 3) = "G"
        TheData(TheData.Length - 2) = objSpurGear1.Face_Width
        TheData(TheData.Length - 1) = objSpurGear2.Face_Width

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Tooth Thickness Area"
        TheData(TheData.Length - 3) = ""
        TheData(TheData.Length - 2) = objSpurSizingp.ToothThicknessArea
        TheData(TheData.Length - 1) = objSpurSizingg.ToothThicknessArea

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Tooth Form Factor (calculated)"
        TheData(TheData.Length - 3) = "Y"
        TheData(TheData.Length - 2) = objSpurSizingp.Y_ToothFormFactor
        TheData(TheData.Length - 1) = objSpurSizingg.Y_ToothFormFactor

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Geometry Factor for Bending Strength"
        TheData(TheData.Length - 3) = "J"
        TheData(TheData.Length - 2) = objSpurSizingp.J_GeometryFactorBending
        TheData(TheData.Length - 1) = objSpurSizingg.J_GeometryFactorBending

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Tooth Load Safe"
        TheData(TheData.Length - 3) = "W"
        TheData(TheData.Length - 2) = objSpurSizingp.ToothLoadSafe
        TheData(TheData.Length - 1) = objSpurSizingg.ToothLoadSafe

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Max Allowable Torque in-lb WD/2"
        TheData(TheData.Length - 3) = ""
        TheData(TheData.Length - 2) = objSpurSizingp.TorqueMaxp
        TheData(TheData.Length - 1) = objSpurSizingg.TorqueMaxg

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Safe HP Capacity Wvt/33,000"
        TheData(TheData.Length - 3) = ""
        TheData(TheData.Length - 2) = objSpurSizingp.HPSafep
        TheData(TheData.Length - 1) = objSpurSizingg.HPSafeg

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Service Factor, Safe HP/Input HP"
        TheData(TheData.Length - 3) = ""
        TheData(TheData.Length - 2) = objSpurSizingp.ServiceFactorp
        TheData(TheData.Length - 1) = objSpurSizingg.ServiceFactorp

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = ""
        TheData(TheData.Length - 3) = ""
        TheData(TheData.Length - 2) = ""
        TheData(TheData.Length - 1) = ""


        ' HEADING
        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "FACTORS"
        TheData(TheData.Length - 3) = ""
        TheData(TheData.Length - 2) = ""
        TheData(TheData.Length - 1) = ""

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Rim Thickness Factor"
        TheData(TheData.Length - 3) = "KB"
        ' Factor rows are formatted here with the en-US culture set above, so "0.00" always prints
        ' a period.
        TheData(TheData.Length - 2) = Format(objSpurGear1.dblKB, "0.00")
        TheData(TheData.Length - 1) = Format(objSpurGear2.dblKB, "0.00")
        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Bending Strength Stress Cycle Factor"
        TheData(TheData.Length - 3) = "YN"
        TheData(TheData.Length - 2) = Format(objSpurGear1.dblYN, "0.00")
        TheData(TheData.Length - 1) = Format(objSpurGear2.dblYN, "0.00")
        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Overload Factor"
        TheData(TheData.Length - 3) = "Ko"
        TheData(TheData.Length - 2) = strNot & Format(objSpurGear1.dblKo, "0.00")
        TheData(TheData.Length - 1) = Format(objSpurGear1.dblKo, "0.00")

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Dynamic Factor"
        TheData(TheData.Length - 3) = "Kv"
        TheData(TheData.Length - 2) = strNot & Format(objSpurGear1.dblKv, "0.00")
        TheData(TheData.Length - 1) = Format(objSpurGear1.dblKv, "0.00")

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Size Factor"
        TheData(TheData.Length - 3) = "Ks"
        TheData(TheData.Length - 2) = strNot & Format(objSpurGear1.dblKs, "0.00")
        TheData(TheData.Length - 1) = Format(objSpurGear1.dblKs, "0.00")

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Load Distribution Factor"
        TheData(TheData.Length - 3) = "Ks"
        TheData(TheData.Length - 2) = strNot & Format(objSpurGear1.dblKm, "0.00")
        TheData(TheData.Length - 1) = Format(objSpurGear1.dblKm, "0.00")

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Surface Condition Factor"
        TheData(TheData.Length - 3) = "Cf"
        TheData(TheData.Length - 2) = strNot & Format(objSpurGear1.dblCf, "0.00")
        TheData(TheData.Length - 1) = Format(objSpurGear1.dblCf, "0.00")

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Stress Cycle Factor"
        TheData(TheData.Length - 3) = "ZN"
        TheData(TheData.Length - 2) = strNot & Format(objSpurGear1.dblZN, "0.00")
        TheData(TheData.Length - 1) = Format(objSpurGear1.dblZN, "0.00")

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Hardness Ratio Factor"
        TheData(TheData.Length - 3) = "CH"
        TheData(TheData.Length - 2) = strNot & Format(objSpurGear1.dblCH, "0.00")
        TheData(TheData.Length - 1) = Format(objSpurGear1.dblCH, "0.00")

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Safety Factor"
        TheData(TheData.Length - 3) = "SH"
        TheData(TheData.Length - 2) = strNot & Format(objSpurGear1.dblSH, "0.00")
        TheData(TheData.Length - 1) = Format(objSpurGear1.dblSH, "0.00")

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Temperature Factor"
        TheData(TheData.Length - 3) = "KT"
        TheData(TheData.Length - 2) = strNot & Format(objSpurGear1.dblKT, "0.00")
        TheData(TheData.Length - 1) = Format(objSpurGear1.dblKT, "0.00")

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Reliability Factor"
        TheData(TheData.Length - 3) = "KR"
        TheData(TheData.Length - 2) = strNot & Format(objSpurGear1.dblKR, "0.00")
        TheData(TheData.Length - 1) = Format(objSpurGear1.dblKR, "0.00")

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = ""
        TheData(TheData.Length - 3) = ""
        TheData(TheData.Length - 2) = ""
        TheData(TheData.Length - 1) = ""

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "BENDING STRENGTH"
        TheData(TheData.Length - 3) = ""
        TheData(TheData.Length - 2) = ""
        TheData(TheData.Length - 1) = ""

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Type of Loading"
        TheData(TheData.Length - 3) = ""
        TheData(TheData.Length - 2) = strNot & objSpurGear1.LoadingType.ToString
        TheData(TheData.Length - 1) = objSpurGear1.LoadingType.ToString

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Load Pressure Angle"
        TheData(TheData.Length - 3) = "anL"
        TheData(TheData.Length - 2) = objSpurSizingp.LoadPAdeg
        TheData(TheData.Length - 1) = objSpurSizingg.LoadPAdeg

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Height of Lewis Parabola"
        TheData(TheData.Length - 3) = "hF"
        TheData(TheData.Length - 2) = objSpurSizingp.hF_HeightofLewisParabola
        TheData(TheData.Length - 1) = objSpurSizingg.hF_HeightofLewisParabola

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Tooth Thickness at Critical Section"
        TheData(TheData.Length - 3) = "sF"
        TheData(TheData.Length - 2) = objSpurSizingp.sF_ToothThicknessAtCriticalSection
        TheData(TheData.Length - 1) = objSpurSizingg.sF_ToothThicknessAtCriticalSection

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Helical Factor"
        TheData(TheData.Length - 3) = "Ch"
        TheData(TheData.Length - 2) = objSpurSizingp.Ch
        TheData(TheData.Length - 1) = objSpurSizingg.Ch

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Helix Angle Factor"
        TheData(TheData.Length - 3) = "Kpsi"
        TheData(TheData.Length - 2) = objSpurSizingp.Kpsi
        TheData(TheData.Length - 1) = objSpurSizingg.Kpsi

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Minimum Radius of Curvature"
        TheData(TheData.Length - 3) = "oF"
        TheData(TheData.Length - 2) = objSpurSizingp.oF_MinRadOfCurvature
        TheData(TheData.Length - 1) = objSpurSizingg.oF_MinRadOfCurvature

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Load Sharing Factor"
        TheData(TheData.Length - 3) = "mN"
        TheData(TheData.Length - 2) = objSpurSizingp.mN
        TheData(TheData.Length - 1) = objSpurSizingg.mN

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Helical Overlap Factor"
        TheData(TheData.Length - 3) = "CV"
        TheData(TheData.Length - 2) = objSpurSizingp.CV
        TheData(TheData.Length - 1) = objSpurSizingg.CV

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Axial Contact Ratio"
        TheData(TheData.Length - 3) = "mF"
        TheData(TheData.Length - 2) = objSpurSizingp.mF
        TheData(TheData.Length - 1) = objSpurSizingg.mF

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Stress Correction Factor"
        TheData(TheData.Length - 3) = "Kf"
        TheData(TheData.Length - 2) = objSpurSizingp.Kf_StressCorrectionFactor
        TheData(TheData.Length - 1) = objSpurSizingg.Kf_StressCorrectionFactor

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Bending Stress, PSI"
        TheData(TheData.Length - 3) = "st"
        TheData(TheData.Length - 2) = objSpurSizingp.st
        TheData(TheData.Length - 1) = objSpurSizingg.st


        ' HEADING
        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "PITTING RESISTANCE"
        TheData(TheData.Length - 3) = ""
        TheData(TheData.Length - 2) = ""
        TheData(TheData.Length - 1) = ""

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Poisson's Ratio"
        TheData(TheData.Length - 3) = "U"
        TheData(TheData.Length - 2) = objSpurGear1.Poissons_Ratio
        TheData(TheData.Length - 1) = objSpurGear2.Poissons_Ratio

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Modulus of Elasticity PSI"
        TheData(TheData.Length - 3) = "E"
        TheData(TheData.Length - 2) = Format(objSpurGear1.sngModulusOfElasticityPSI, "#,##0.0")
        TheData(TheData.Length - 1) = Format(objSpurGear2.sngModulusOfElasticityPSI, "#,##0.0")

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Elastic Coefficient"
        TheData(TheData.Length - 3) = "Cp"
        TheData(TheData.Length - 2) = strNot & Format(objSpurGear1.dblCp, "0.00")
        TheData(TheData.Length - 1) = Format(objSpurGear1.dblCp, "0.00")

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Transmitted Tangential Load, LB"
        TheData(TheData.Length - 3) = "Wt"
        TheData(TheData.Length - 2) = strNot & Format(objSpurSizingp.dblToothLoad, "0.0")
        TheData(TheData.Length - 1) = Format(objSpurSizingp.dblToothLoad, "0.0")

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Contact Load Factor PSI"
        TheData(TheData.Length - 3) = "K"
        ' Pair-level factors are read from this instance directly rather than from the pinion or
        ' gear instance.
        TheData(TheData.Length - 2) = strNot & Format(dblK, "0.00")
        TheData(TheData.Length - 1) = Format(dblK, "0.00")

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Gear Ratio Factor"
        TheData(TheData.Length - 3) = "CG"
        TheData(TheData.Length - 2) = strNot & Format(dblCG, "0.00")
        TheData(TheData.Length - 1) = Format(dblCG, "0.00")

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Net Face Width of Narrowest Member"
        TheData(TheData.Length - 3) = "F"
        TheData(TheData.Length - 2) = strNot & Format(dblF, "0.00")
        TheData(TheData.Length - 1) = Format(dblF, "0.00")

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Geometry Factor for Pitting Resistance"
        TheData(TheData.Length - 3) = "I"
        TheData(TheData.Length - 2) = strNot & objSpurSizingp.I_GeometryFactorPitting
        TheData(TheData.Length - 1) = objSpurSizingp.I_GeometryFactorPitting

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Allowable Contact Load Factor PSI"
        TheData(TheData.Length - 3) = "Kac"
        TheData(TheData.Length - 2) = strNot & Format(dblKac, "0.00")
        TheData(TheData.Length - 1) = Format(dblKac, "0.00")

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Contact Stress PSI Actual"
        TheData(TheData.Length - 3) = "cs"
        TheData(TheData.Length - 2) = strNot & Format(dblsc, "0.00")
        TheData(TheData.Length - 1) = Format(dblsc, "0.00")

        ReDim Preserve TheData(TheData.Length - 1 + 4)
        TheData(TheData.Length - 4) = "Allowable Contact Stress, PSI"
        TheData(TheData.Length - 3) = "sac"
        TheData(TheData.Length - 2) = strNot & Format(objSpurGear2.dblSac, "#,##0.0")
        TheData(TheData.Length - 1) = Format(objSpurGear2.dblSac, "#,##0.0")

        If FileType = DataFileType.Excel Then
            ' The range runs from row 2 to the row count plus 1, since row 1 holds the header: 70
            ' rows give "a2:d71".
            strCell3 = "a2:d" & TheData.Length / 4 + 1
            strCell1 = "a1:d" & TheData.Length / 4 + 1
            ' Only the heading row exists, so nothing is exported.
            If TheData.Length < 5 Then
                Threading.Thread.CurrentThread.CurrentCulture = CultureInfo
                Exit Sub
            End If
            ' MsgBox returns 6 for Yes, which opens a new workbook, and 7 for No, which adds a
            ' sheet to a running Excel; Cancel leaves through the last branch.
            Dim intResponse As Integer = MsgBox("Would you like to create a new Excel Workbook?" & Chr(13) & "Or select No to add a sheet to the existing workbook.", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question)
            Dim objSheet As Object
            If intResponse = 6 Then
                Try
                    ' Late-bound COM start; any failure means Excel cannot be created, so the
                    ' culture is restored and the method returns.
                    objSheet = CreateObject("Excel.Application")
                    objSheet.Visible = True
                    objSheet.Workbooks.Add()
                Catch ex As Exception
                    MessageBox.Show("Excel is not available on this computer.", "GearTrax", MessageBoxButtons.OK)
                    Threading.Thread.CurrentThread.CurrentCulture = CultureInfo
                    Exit Sub
                End Try
            ElseIf intResponse = 7 Then
                Try
                    ' Attaches to a running Excel first and starts a new one only if none is
                    ' found.
                    objSheet = GetObject(, "Excel.Application")
                    objSheet.Visible = True
                Catch ex As Exception
                    Try
                        objSheet = CreateObject("Excel.Application")
                        objSheet.Visible = True
                    Catch exx As Exception
                        MessageBox.Show("Excel could not be started.", "GearTrax", MessageBoxButtons.OK)
                        Threading.Thread.CurrentThread.CurrentCulture = CultureInfo
                        Exit Sub
                    End Try
                End Try
                Try
                    ' Adding a sheet fails when the running instance has no open workbook, so a
                    ' workbook is added first and the sheet added again.
                    objSheet.Sheets.Add()
                Catch exx As Exception
                    objSheet.Workbooks.Add()
                    objSheet.Sheets.Add()
                End Try
            Else
                Threading.Thread.CurrentThread.CurrentCulture = CultureInfo
                Exit Sub
            End If
            objSheet.Columns("A:B").ColumnWidth = 12
            objSheet.Range(strCell1).Select()
            ' Since objSheet is a late-bound Object, Excel's enumeration values are passed as
            ' plain numbers.
            Dim intXlsContinuous As Short = 1
            Dim intXlsMed As Short = 4
            Dim intXlsEdgeBottom As Short = 7
            Dim intXlsEdgeTop As Short = 8
            Dim intXlsEdgeRight As Short = 9
            Dim intXlsEdgeLeft As Short = 10
            Dim intXlsInsideHorizontal As Short = 11
            Dim intXlsInsideVertical As Short = 12
            Dim intXlsAutomatic As Short = -4105
            Dim intXlsCenter As Short = -4108
            Dim intXlsMedium As Short = -4138
            ' The whole table range is still selected here, so every border call applies to it:
            ' first the four outer edges, then the inside horizontal and vertical lines.
            With objSheet.Selection.Borders(intXlsEdgeBottom)
                .LineStyle = intXlsContinuous
                .Weight = intXlsMed
                .ColorIndex = intXlsAutomatic
            End With
            With objSheet.Selection.Borders(intXlsEdgeTop)
                .LineStyle = intXlsContinuous
                .Weight = intXlsMed
                .ColorIndex = intXlsAutomatic
            End With
            With objSheet.Selection.Borders(intXlsEdgeRight)
                .LineStyle = intXlsContinuous
                .Weight = intXlsMed
                .ColorIndex = intXlsAutomatic
            End With
            With objSheet.Selection.Borders(intXlsEdgeLeft)
                .LineStyle = intXlsContinuous
                .Weight = intXlsMed
                .ColorIndex = intXlsAutomatic
            End With
            With objSheet.Selection.Borders(intXlsEdgeBottom)
                .LineStyle = intXlsContinuous
                .Weight = intXlsMed
                .ColorIndex = intXlsAutomatic
            End With
            With objSheet.Selection.Borders(intXlsEdgeTop)
                .LineStyle = intXlsContinuous
                .Weight = intXlsMed
                .ColorIndex = intXlsAutomatic
            End With
            With objSheet.Selection.Borders(intXlsEdgeRight)
                .LineStyle = intXlsContinuous
                .Weight = intXlsMed
                .ColorIndex = intXlsAutomatic
            End With
            With objSheet.Selection.Borders(intXlsEdgeLeft)
                .LineStyle = intXlsContinuous
                .Weight = intXlsMed
                .ColorIndex = intXlsAutomatic
            End With
            With objSheet.Selection.Borders(intXlsInsideHorizontal)
                .LineStyle = intXlsContinuous
                .Weight = intXlsMedium
                .ColorIndex = intXlsAutomatic
            End With
            With objSheet.Selection.Borders(intXlsInsideVertical)
                .LineStyle = intXlsContinuous
                .Weight = intXlsMedium
                .ColorIndex = intXlsAutomatic
            End With

            objSheet.Range("A1:D1").Select()
            With objSheet.Selection
                .Font.FontStyle = "Bold"
                .HorizontalAlignment = intXlsCenter
            End With
            ' One row more than needed; the loop runs to (4n − 5) / 4, which CInt rounds from n −
            ' 1.25 to n − 1, the last row index, so every row is copied.
            Dim strX(CInt(TheData.Length / 4), 3) As Object
            For intLoop As Integer = 0 To CInt((TheData.Length - 5) / 4)
                strX(intLoop, 0) = TheData(intLoop * 4 + 0)
                strX(intLoop, 1) = TheData(intLoop * 4 + 1)
                strX(intLoop, 2) = TheData(intLoop * 4 + 2)
                strX(intLoop, 3) = TheData(intLoop * 4 + 3)
            Next
            ' Assigning the two-dimensional array to the range writes all cells in one call.
            objSheet.Range(strCell3).Value = strX
            objSheet.Selection.NumberFormat = "0.0000"
            objSheet.Range("A1").Value = "TERM"
            objSheet.Range("B1").Value = "SYMBOL"
            objSheet.Range("C1").Value = "PINION"
            objSheet.Range("D1").Value = "GEAR"
            objSheet.Range(strCell1).Select()
            objSheet.Selection.Columns.AutoFit()
            objSheet.Range("a1:a1").Select()
            objSheet.Visible = True
            ' Excel stays visible for the user; only this reference is dropped.
            objSheet = Nothing
            Threading.Thread.CurrentThread.CurrentCulture = CultureInfo
            Exit Sub

        ElseIf FileType = DataFileType.Text Then
            Dim shlResult As Double
            Dim strCol(3) As Short
            Dim strFile2 As String
            Dim intRow As Integer
            Dim intFileNumber As Short
            Dim intCharCt As Short
            ' Starting column widths, widened below to the longest text in each column.
            strCol(0) = 6
            strCol(1) = 5
            strCol(2) = 4
            strCol(3) = 4
            For intRow = 0 To CInt((TheData.Length - 5) / 4)
                ' Nothing cells are skipped, so rows built with empty strings still count but
                ' Nothing never throws here.
                If TheData(intRow * 4 + 0) IsNot Nothing Then If strCol(0) < TheData(intRow * 4 + 0).ToString.Length Then strCol(0) = CType(TheData(intRow * 4 + 0).ToString.Length, Short)
                If TheData(intRow * 4 + 1) IsNot Nothing Then If strCol(1) < TheData(intRow * 4 + 1).ToString.Length Then strCol(1) = CType(TheData(intRow * 4 + 1).ToString.Length, Short)
                If TheData(intRow * 4 + 2) IsNot Nothing Then If strCol(2) < TheData(intRow * 4 + 2).ToString.Length Then strCol(2) = CType(TheData(intRow * 4 + 2).ToString.Length, Short)
                If TheData(intRow * 4 + 3) IsNot Nothing Then If strCol(3) < TheData(intRow * 4 + 3).ToString.Length Then strCol(3) = CType(TheData(intRow * 4 + 3).ToString.Length, Short)
            Next
            ' Pinion and gear columns get one shared width, their average rounded: widths 10 and 7
            ' become CShort(18 / 2) = 9 each, then 11 after padding.
            strCol(2) = CShort((strCol(2) + strCol(3) + 1) / 2)
            strCol(3) = strCol(2)
            strCol(0) += 2
            strCol(1) += 2
            strCol(2) += 2
            strCol(3) += 2
            ' Without a saved assembly path the file goes beside the executable.
            If DefaultGTX.objSpurAssy.strAssyPath = "" Then
                strFile2 = Application.StartupPath & "\" & strShortName & ".txt"
            Else
                strFile2 = DefaultGTX.objSpurAssy.strAssyPath & strShortName & ".txt"
            End If
            ' FreeFile picks an unused file number for the Visual Basic file functions used below.
            intFileNumber = CShort(FreeFile())
            FileOpen(intFileNumber, strFile2, OpenMode.Output)
            PrintLine(1, "                        BENDING STRENGTH AND PITTING RESISTANCE")
            PrintLine(intFileNumber)
            PrintLine(intFileNumber, "Name: " & strShortName)
            PrintLine(intFileNumber, "Path: " & DefaultGTX.objSpurAssy.strAssyPath)
            PrintLine(intFileNumber, "Date: " & Date.Now.ToLongDateString)
            PrintLine(intFileNumber, "Time: " & Date.Now.ToLongTimeString)
            PrintLine(intFileNumber)
            strCell1 = ""
            strCell3 = ""
            ' Three extra characters cover the inner separators between the four columns.
            Dim intTotalChrs As Short = CShort(strCol(0) + strCol(1) + strCol(2) + strCol(3) + 3) 'CHRS IS COL0 + COL1 + COL2+COL3 + EXTRA 3 FOR |
            For intChr As Integer = 1 To intTotalChrs
                strCell3 &= "-"
            Next
            PrintLine(intFileNumber, "|" & strCell3 & "|")
            Print(intFileNumber, "|TERM" & Space(strCol(0) - Len("TERM")))
            Print(intFileNumber, "|SYMBOL" & Space(strCol(1) - Len("SYMBOL")))
            Print(intFileNumber, "|PINION" & Space(strCol(2) - Len("PINION")))
            PrintLine(intFileNumber, "|GEAR" & Space(strCol(3) - Len("GEAR")) & "|")
            PrintLine(intFileNumber, "|" & strCell3 & "|")
            Dim strCellValue As String
            For intRow = 0 To CInt((TheData.Length - 5) / 4)
                strCell1 = CStr(TheData(intRow * 4 + 0))
                Print(intFileNumber, "|" & strCell1 & Space(strCol(0) - Len(strCell1)))
                strCell1 = CStr(TheData(intRow * 4 + 1))
                Print(intFileNumber, "|" & strCell1 & Space(strCol(1) - Len(strCell1)))
                strCell1 = CStr(TheData(intRow * 4 + 2))
                ' A tilde value is centred across both value columns. Example: widths 11 and 11
                ' with "524.0" give (22 − 5) / 2 = 8.5, which CType rounds to 8 leading spaces,
                ' then 22 − 8 − 5 + 1 = 10 trailing, the +1 filling the missing inner bar.
                If Left(strCell1, 1) = "~" Then
                    strCellValue = Replace(Replace(strCell1, "~", ""), "_", " ")
                    intCharCt = CType((strCol(2) + strCol(3) - strCellValue.Length) / 2, Short)
                    Print(intFileNumber, "|" & Space(intCharCt) & strCellValue)
                    PrintLine(intFileNumber, Space(strCol(2) + strCol(3) - intCharCt - strCellValue.Length + 1) & "|")
                Else
                    ' Underscores become spaces for display, but the padding is measured on the
                    ' text before that replacement, which has the same length.
                    Print(intFileNumber, "|" & Replace(strCell1, "_", " ") & Space(strCol(2) - Len(strCell1)))
                    strCell1 = CStr(TheData(intRow * 4 + 3))
                    PrintLine(intFileNumber, "|" & strCell1 & Space(strCol(3) - Len(strCell1)) & "|")
                End If
            Next
            PrintLine(intFileNumber, "|" & strCell3 & "|")
            FileClose(intFileNumber)
            ' The quoted path survives spaces; any failure to start the editor is ignored, because
            ' the file has already been written.
            Dim strAccessCmd As String = "notepad.exe " & Chr(34) & strFile2 & Chr(34)
            Try
                shlResult = Shell(strAccessCmd, AppWinStyle.NormalFocus)
            Catch ex As Exception
            End Try
            Threading.Thread.CurrentThread.CurrentCulture = CultureInfo
            Exit Sub
        ElseIf FileType = DataFileType.CSV Then
            Dim strFile2 As String
            If DefaultGTX.objSpurAssy.strAssyPath = "" Then
                strFile2 = Application.StartupPath & "\" & strShortName & ".txt"
            Else
                strFile2 = DefaultGTX.objSpurAssy.strAssyPath & strShortName & ".txt"
            End If
            ' Uses file number 1 directly, with the same .txt path rule as the text branch.
            FileOpen(1, strFile2, OpenMode.Output)
            PrintLine(1, "BENDING STRENGTH AND PITTING RESISTANCE")
            PrintLine(1, "Name: " & strShortName)
            PrintLine(1, "Path: " & objSpurGear1.strPath)
            PrintLine(1, "Date: " & Date.Now.ToLongDateString)
            PrintLine(1, "Time: " & Date.Now.ToLongTimeString)
            PrintLine(1)
            Dim strCellValue As String
            Dim strDot2 As String = Chr(34)
            PrintLine(1, strDot2 & "TERM" & strDot2 & "," & strDot2 & "SYMBOL" & strDot2 & "," & strDot2 & "PINION" & strDot2 & "," & strDot2 & "GEAR" & strDot2)
            For intRow As Integer = 0 To CInt((TheData.Length - 5) / 4)
                strCellValue = CStr(TheData(intRow * 4 + 0))
                ' Terms and values are wrapped in double quotes, but symbols are written bare, so
                ' a symbol containing a comma would split its column.
                Print(1, strDot2 & strCellValue & strDot2 & ",")
                strCellValue = CStr(TheData(intRow * 4 + 1))
                Print(1, strCellValue & ",")
                strCellValue = CStr(TheData(intRow * 4 + 2))

                If Left(strCellValue, 1) = "~" Then
                    ' A tilde value loses its marker and is written into both value columns, so
                    ' each row keeps four fields.
                    strCellValue = Replace(strCellValue, "~", "")
                    Print(1, strDot2 & strCellValue & strDot2 & ",")
                    PrintLine(1, strDot2 & strCellValue & strDot2)
                Else
                    Print(1, strDot2 & strCellValue & strDot2 & ",")
                    strCellValue = CStr(TheData(intRow * 4 + 3))
                    PrintLine(1, strDot2 & strCellValue & strDot2)

                End If
            Next
            FileClose(1)
            Dim strAccessCmd As String = "notepad.exe " & Chr(34) & strFile2 & Chr(34)
            Dim shlResult As Double
            Try
                shlResult = Shell(strAccessCmd, AppWinStyle.NormalFocus)
            Catch ex As Exception

            End Try
            Threading.Thread.CurrentThread.CurrentCulture = CultureInfo
            Exit Sub
        Else
            ' Any other file type writes nothing and only restores the culture.
            Threading.Thread.CurrentThread.CurrentCulture = CultureInfo
            Exit Sub
        End If
    End Sub
End Class
