' Works out the space widths, tooth thicknesses, pin diameters, tooth counts and pitch geometry of
' an internal spline, choosing a formula by the selected Standard. Most getters recompute a value
' and store it in its m_ backing field before returning it. When a branch does not apply, for
' example because its tolerance class is No_Class, the getter returns the last stored value or the
' value last set. The actual space widths feed the tooth thicknesses and dblSpaceWidth, and the
' DIN helpers dblDINAee, dblDINAeiE and dblDINKe feed the DIN branches. Tooth count, pressure
' angle and diametral pitch feed pitch and base diameter, and myDB rebuilds the tooth array from
' all of these.
Imports System.ComponentModel

Partial Class SplineInternal
    Inherits SplineInherit

    ''' <summary>
    ''' Every degree value in this file is turned into radians as angle * Pii / 180 before Math.Tan
    ''' or Math.Cos is applied.
    ''' </summary>
    Private Const Pii As Double = Math.PI

    ''' <summary>
    ''' Shown in the grid only as text: "n/a" when no go/no-go gauges are being created, otherwise
    ''' the stored gauge pin diameter with five decimals followed by the length-unit text.
    ''' </summary>
    <Category("h Inspection"), OrderedPropertyGrid.PropertyOrder(460), Description("Defines the GoNoGo Pin Diameter for measurement over pins.")>
    Public ReadOnly Property Pin_Diameter_GoNoGo() As String
        Get
            If Spline_Gages_INT = CADCreatingGoNoGo.NotCreatingGoNoGo Then Return "n/a" _
            Else Return Format(dblPinDiameterGoNoGo, "0.00000" & LengthUnits)
        End Get
    End Property

    ''' <summary>
    ''' The space width used downstream, for example by dblToothThickness. Without gauges an option
    ''' picks the average, maximum or minimum actual space width. With gauges, the two checkboxes
    ''' pick among the gauge tooth-thickness values.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblSpaceWidth As Double
        Get
            ' Example without gauges: a minimum actual of 1.0 and a maximum actual of 1.2 give 1.1
            ' for the average option, 1.2 for the maximum option and 1.0 for the minimum option.
            If Spline_Gages_INT = CADCreatingGoNoGo.NotCreatingGoNoGo Then
                Select Case Default1.objOptions.Component_Creation_Internal_Space_Width
                    Case Options.MMCint.Use_Average_Actual_Space_Width
                        Return (dblMinActualSpaceWidth + dblMaxActualSpaceWidth) / 2
                    Case Options.MMCint.Use_Maximum_Actual_Space_Width
                        Return dblMaxActualSpaceWidth
                    Case Options.MMCint.Use_Minimum_Actual_Space_Width
                        Return dblMinActualSpaceWidth
                End Select
            Else
                ' With both checkboxes set, the result is the midpoint of the gauge maximum and
                ' minimum. With neither set, the plain gauge tooth thickness is used.
                If Default1.objOptions.chkINTmin And Default1.objOptions.chkINTmax Then
                    Return (dblGageToothThicknessmax + dblGageToothThicknessmin) / 2 '2017.2.1
                ElseIf Default1.objOptions.chkINTmin Then
                    Return dblGageToothThicknessmin
                ElseIf Default1.objOptions.chkINTmax Then
                    Return dblGageToothThicknessmax
                Else
                    Return dblGageToothThickness
                End If
            End If

            ' Reached only when the option value matches none of the three cases in the non-gauge
            ' branch.
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' The circular pitch minus the smallest actual space width, which gives the thickest actual
    ''' tooth. A pitch of 0.3142 and a minimum space of 0.1571 give 0.1571.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblToothThicknessMaxActual As Double
        Get
            Return dblCirclePitch - dblMinActualSpaceWidth
        End Get
    End Property

    ''' <summary>
    ''' Follows whichever space width dblSpaceWidth selects, so the options and gauge checkboxes
    ''' also change this result.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblToothThickness As Double
        Get
            Return dblCirclePitch - dblSpaceWidth
        End Get
    End Property

#Region " Max Actual Space Width "

    ''' <summary>
    ''' The getter recomputes the value for the current standard and caches it in
    ''' m_dblMaxActualSpaceWidth. A value written through the setter survives only while the
    ''' standard's class or deviation is No_Class, or while no branch applies.
    ''' </summary>
    <Browsable(False)>
    Public Property dblMaxActualSpaceWidth As Double
        Get
            Dim X As Double
            ' In the inch branch, the fillet term is twice the addendum modification times
            ' tan(pressure angle). A modification of 0.01 at 30° gives 2 * 0.01 * 0.57735 =
            ' 0.011547, which is subtracted from basic width plus total tolerance.
            If Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                ' max_ Actual_Spacewidth = Basic_Spacewidth + Total_Tolerance - fillet_
                'fillet_ = 2 * Addendum_ modification * Tan(Pressure_ Angle_ (met))
                If Tolerance_Class <> enumTolerance_Class.No_Class Then
                    X = 2 * dblAddendumModification * Math.Tan(dblPressureAngle * Pii / 180)
                    m_dblMaxActualSpaceWidth = dblSpaceWidthBasic + dblTotalSplineTolerance - X
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ' max_ Actual_Spacewidth = Basic_Spacewidth + Total_Tolerance * Inch/25.4 - fillet_
                'fillet_ = -2 * Addendum_modification_coefficient * m * Tan(Pressure_Angle (met))
                If Tolerance_Class <> enumTolerance_Class.No_Class Then
                    ' Here the fillet is built from the coefficient times the module and is
                    ' negated, so adding X subtracts it. The total tolerance is scaled by Inch /
                    ' 25.4 before it is added.
                    X = -2 * dblAddModCoef * dblModule * Math.Tan(dblPressureAngle * Pii / 180)
                    m_dblMaxActualSpaceWidth = dblSpaceWidthBasic + dblTotalSplineTolerance * Inch / 25.4 + X
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.DIN_5480 Then
                ' For DIN_5480 the base is half the circular pitch (module * π / 2) less the
                ' fillet, raised by dblDINAee. Module 2 with coefficient 0 gives 3.1416 + Aee.
                If Deviation <> enmTolerance_Position.No_Class Then
                    'Maximiaal actuele tandruimte =  Modulus * Pii/2 – fillet  – spoed.tol + Aei
                    X = 2 * dblAddModCoef * dblModule * Math.Tan(dblPressureAngle * Pii / 180)
                    m_dblMaxActualSpaceWidth = (dblModule * Pii / 2) - X
                    Dim t_e As Double = GetDimensionalTolerance_TE_mm(dblDINReferenceDiameter, dblModule, Tolerance_Grade)
                    ' Only dblDINAee changes the result. The local t_e is computed but takes no
                    ' part in the value.
                    m_dblMaxActualSpaceWidth += dblDINAee
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                If Deviation <> enmTolerance_Position.No_Class Then
                    Dim t_e As Double = GetDimensionalTolerance_TE_mm(dblDINReferenceDiameter, dblModule, Tolerance_Grade)
                    ' For DIN_5482 this is built from dblDinBasicSpaceWidth and dblDINAee, the
                    ' same way as the DIN_5480 maximum above.
                    m_dblMaxActualSpaceWidth = dblDinBasicSpaceWidth + dblDINAee
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.JIS_B_1603 Then
                ' max_ Actual_Spacewidth = Basic_Spacewidth + Total_Tolerance * (Inch/25.4) - fillet_
                'fillet_ = -2 * Addendum_modification_coefficient * m * Tan(Pressure_Angle (met))
                If Tolerance_Class_JIS <> enumTolerance_ClassJIS.No_Class Then
                    X = 2 * dblAddendumModification * Math.Tan(dblPressureAngle * Pii / 180)
                    m_dblMaxActualSpaceWidth = dblSpaceWidthBasic + (dblTotalSplineTolerance * (Inch / 25.4)) - X
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.ISO_4156_1_2021 Then
                ' No tolerance-class check guards this branch, so every ISO 4156 read recomputes
                ' the value from dblSpaceWidthBasic and dblISO4156esv.
                m_dblMaxActualSpaceWidth = dblSpaceWidthBasic + (dblISO4156esv / 1000)
            ElseIf Standard = SplineInherit.InternationalStandard.SAE Then
                If Tolerance_Class <> enumTolerance_Class.No_Class Then
                    ' The value is a fixed fraction of the nominal diameter, chosen by tooth
                    ' count. For SAE, the intNumberOfTeeth getter forces the count to 4, 6, 10 or
                    ' 16, so one case always matches. A nominal diameter of 1.0 with 10 teeth
                    ' gives 0.156.
                    Select Case intNumberOfTeeth
                        Case 4 : m_dblMaxActualSpaceWidth = dblDiameterNominalSAE * 0.241
                        Case 6 : m_dblMaxActualSpaceWidth = dblDiameterNominalSAE * 0.25
                        Case 10 : m_dblMaxActualSpaceWidth = dblDiameterNominalSAE * 0.156
                        Case 16 : m_dblMaxActualSpaceWidth = dblDiameterNominalSAE * 0.098
                    End Select
                End If
            End If

            ' Returns the stored field, which may be left over from an earlier read or a set when
            ' no branch above assigned it.
            Return m_dblMaxActualSpaceWidth

        End Get
        Set(value As Double)
            ' The setter only writes the cache. The next read overwrites it whenever the active
            ' standard has a class or deviation set.
            m_dblMaxActualSpaceWidth = value
        End Set
    End Property

    ''' <summary>
    ''' The DIN upper deviation less TE. dblMinActualSpaceWidth uses it for the DIN minimum.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblDINAeiE As Double
        Get
            Return dblDINAee - dblDINTE
        End Get
    End Property

    ''' <summary>
    ''' The DIN lower deviation Aei plus T. It gives the upper limit added to the DIN maximum actual
    ''' space width.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblDINAee As Double
        Get
            Return dblDinAei + dblDINT
        End Get
    End Property

#End Region

#Region " Min Actual Space Width "

    ''' <summary>
    ''' Cached in m_dblMinActualSpaceWidth the same way as the maximum. Several branches read
    ''' dblMaxActualSpaceWidth through the property, so the maximum is recomputed first and the two
    ''' stay consistent.
    ''' </summary>
    <Browsable(False)>
    Public Property dblMinActualSpaceWidth As Double
        Get
            Dim X As Double, dblMachineAllowance As Double
            If Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                ' min_actual_spacewidth = max_actual_spacewidth - machine_tolerance
                If Tolerance_Class <> enumTolerance_Class.No_Class Then
                    ' For ANSI diametral, the minimum is the freshly recomputed maximum less a
                    ' machining allowance that depends on class, diametral pitch, tooth count and
                    ' pressure angle.
                    dblMachineAllowance = GetMachineAllowance(intClass, dblDiametralPitch, intNumberOfTeeth, dblPressureAngle)
                    m_dblMinActualSpaceWidth = dblMaxActualSpaceWidth - dblMachineAllowance
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ' min_actual_spacewidth = circular_spacewidth + effective_variation * ( Inch / 25.4 ) - 2 * Addendum_ modification * Tan(Pressure_ Angle_ (met))
                If Tolerance_Class <> enumTolerance_Class.No_Class Then
                    X = 2 * dblAddendumModification * Math.Tan(dblPressureAngle * Pii / 180)
                    ' For ANSI module, this starts from dblBasicToothThickness rather than a space
                    ' width, adds the effective variation scaled by Inch / 25.4, and subtracts the
                    ' fillet term. The DIN branch that follows uses basic space width plus
                    ' dblDINAeiE, and ISO divides the effective variation by 1000 without a class
                    ' check.
                    m_dblMinActualSpaceWidth = dblBasicToothThickness + GetEffectiveVariation(intClass) * (Inch / 25.4) - X
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.DIN_5480 Or Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                ' min_actual_spacewidth = circular_spacewidth + effective_variation * ( Inch / 25.4 ) - 2 * Addendum_ modification * Tan(Pressure_ Angle_ (met))
                If Deviation <> enmTolerance_Position.No_Class Then
                    'Minimaal actuele tandruimte =  Koordemaat met Aei + TEa 
                    m_dblMinActualSpaceWidth = dblDinBasicSpaceWidth + dblDINAeiE
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.ISO_4156_1_2021 Then
                ' min_actual_spacewidth = circular_spacewidth + effective_variation - Addendum_ modification * 2 * Tan(Pressure_ Angle_ (met))
                m_dblMinActualSpaceWidth = dblBasicToothThickness + GetEffectiveVariation(Tolerance_Class_ISO_4156) / 1000
            ElseIf Standard = SplineInherit.InternationalStandard.JIS_B_1603 Then
                ' min_actual_spacewidth = circular_spacewidth + effective_variation - Addendum_ modification * 2 * Tan(Pressure_ Angle_ (met))
                If Tolerance_Class_JIS <> enumTolerance_ClassJIS.No_Class Then
                    X = 2 * dblAddendumModification * Math.Tan(dblPressureAngle * Pii / 180)
                    ' JIS adds the effective variation unscaled, while ANSI module multiplies it
                    ' by Inch / 25.4.
                    m_dblMinActualSpaceWidth = dblBasicToothThickness + GetEffectiveVariation(intClass) - X
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.SAE Then
                If Tolerance_Class <> enumTolerance_Class.No_Class Then
                    If intNumberOfTeeth = 16 Then
                        ' SAE reads the maximum through the property dblMaxActualSpaceWidth, so it
                        ' is recomputed first. With a 16-tooth spline it is always 0.003 below that
                        ' maximum.
                        m_dblMinActualSpaceWidth = dblMaxActualSpaceWidth - 0.003
                    Else
                        ' Example: a nominal diameter of 1.5 with 6 teeth gives a maximum of 1.5 *
                        ' 0.25 = 0.375 and a minimum of 0.373. At a nominal diameter of 2.0 or
                        ' more, the gap becomes 0.003.
                        If dblDiameterNominalSAE >= 2 Then
                            m_dblMinActualSpaceWidth = dblMaxActualSpaceWidth - 0.003
                        Else
                            m_dblMinActualSpaceWidth = dblMaxActualSpaceWidth - 0.002
                        End If
                    End If
                End If
            End If

            ' Returns the cached field when the active standard has no class set, so it can still
            ' hold a value from an earlier standard.
            Return m_dblMinActualSpaceWidth

        End Get
        Set(value As Double)
            m_dblMinActualSpaceWidth = value
        End Set
    End Property

#End Region

#Region " Tandgemiddendikte "

    ''' <summary>
    ''' Recomputed and cached per standard like the actual widths. ANSI diametral builds it up from
    ''' the minimum effective width. ANSI module, JIS and ISO build it down from the maximum actual
    ''' width less the effective variation.
    ''' </summary>
    <Browsable(False)>
    Public Property dblMaxEffectiveSpaceWidth As Double
        Get
            Dim X As Double
            If Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                ' max_effectiveSpacewidth = min_effectiveSpacewidth + machine_tolerance
                If Tolerance_Class <> enumTolerance_Class.No_Class Then
                    ' The minimum effective width is read through its property, so it is
                    ' recomputed before the machine tolerance for the class is added.
                    m_dblMaxEffectiveSpaceWidth = dblMinEffectiveSpaceWidth + dblMachineTolerance(Tolerance_Class)
                    X = 2 * dblAddendumModification * Math.Tan(dblPressureAngle * Pii / 180)
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ' max_Effectivespacewidth = max_Actualspacewidth - effective_variation * ( Inch / 25.4 )
                If Tolerance_Class <> enumTolerance_Class.No_Class Then
                    ' ANSI module scales the effective variation by Inch / 25.4. The ISO branch
                    ' below divides it by 1000, and JIS uses it unscaled.
                    m_dblMaxEffectiveSpaceWidth = dblMaxActualSpaceWidth - GetEffectiveVariation(intClass) * (Inch / 25.4)
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.DIN_5480 Or Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                ' max_Effectivespacewidth = max_Actualspacewidth - effective_variation * ( Inch / 25.4 )
                If Deviation <> enmTolerance_Position.No_Class Then
                    ' DIN splines with a deviation set return 0 directly and leave the cached
                    ' field as it was. With No_Class they fall through and return the cached
                    ' field.
                    Return 0
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.JIS_B_1603 Then
                ' max_Effectivespacewidth = max_Actualspacewidth - effective_variation
                If Tolerance_Class_JIS <> enumTolerance_ClassJIS.No_Class Then m_dblMaxEffectiveSpaceWidth = dblMaxActualSpaceWidth - GetEffectiveVariation(intClass)
            ElseIf Standard = SplineInherit.InternationalStandard.ISO_4156_1_2021 Then
                ' max_Effectivespacewidth = max_Actualspacewidth - effective_variation
                If Tolerance_Class_ISO_4156 <> 0 Then m_dblMaxEffectiveSpaceWidth = dblMaxActualSpaceWidth - GetEffectiveVariation(Tolerance_Class_ISO_4156) / 1000
            ElseIf Standard = SplineInherit.InternationalStandard.SAE Then
                If Tolerance_Class <> enumTolerance_Class.No_Class Then
                End If
            End If

            ' SAE assigns nothing above, so it returns whatever was stored last.
            Return m_dblMaxEffectiveSpaceWidth

        End Get
        Set(value As Double)
            m_dblMaxEffectiveSpaceWidth = value
        End Set
    End Property

    ''' <summary>
    ''' For DIN_5482 the basic space width is a tabulated value per tooth count. For every other
    ''' standard it is half the circular pitch less the fillet. Module 2, coefficient 0.1 at 30°
    ''' gives 3.1416 − 2 * 0.1 * 2 * 0.57735 = 2.9107.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblDinBasicSpaceWidth As Double
        Get
            ' The intNumberOfTeeth getter maps 11 and any count outside 8–44 to 16 for DIN_5482,
            ' so the count read here falls within the tabulated cases.
            If Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                ' Voordefinieren van de basic_Spacewidth ( z verschillend )
                Select Case intNumberOfTeeth
                    Case 8 : Return 3.09
                    Case 9 : Return 3.321
                    Case 10 : Return 2.975
                    Case 12 : Return 2.282
                    Case 13 : Return 2.513
                    Case 14 : Return 3.148
                    Case 15 : Return 3.098
                    Case 16 : Return 3.127
                    Case 17 : Return 2.867
                    Case 18 : Return 3.53
                    Case 19 : Return 2.985
                    Case 20 : Return 3.042
                    Case 21 : Return 3.1
                    Case 22 : Return 2.933
                    Case 23 : Return 3.28
                    Case 24 : Return 2.933
                    Case 25 : Return 2.875
                    Case 26 : Return 3.164
                    Case 27 : Return 3.741
                    Case 28 : Return 4.03
                    Case 29 : Return 2.797
                    Case 30 : Return 3.317
                    Case 31 : Return 3.259
                    Case 32 : Return 3.201
                    Case 33 : Return 3.144
                    Case 34 : Return 3.663
                    Case 35 : Return 4.183
                    Case 36 : Return 4.125
                    Case 37 : Return 0.734
                    Case 38 : Return 1.167
                    Case 39 : Return 1.6
                    Case 40 : Return 1.456
                    Case 41 : Return 1.311
                    Case 42 : Return 1.744
                    Case 43 : Return 2.177
                    Case 44 : Return 2.033
                    ' Returns zero for a count with no table entry.
                    Case Else
                        Return 0
                End Select
            Else
                ' This is the same expression that the DIN_5480 maximum actual width starts from
                ' before dblDINAee is added.
                Return (dblModule * Pii / 2) - (2 * dblAddModCoef * dblModule * Math.Tan(dblPressureAngle * Pii / 180))
            End If
        End Get
    End Property

    ''' <summary>
    ''' The DIN basic space width raised by the lower deviation Aei. dblMinEffectiveSpaceWidth
    ''' returns it for DIN, and dblDINKeE builds on it.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblDINKe As Double
        Get
            Dim X As Double
            'Puntgemiddelde spoedontsluitingsmaat = Koordemaat met Aei 
            X = dblDinBasicSpaceWidth + dblDinAei
            Return X
        End Get
    End Property

    ''' <summary>
    ''' Ke shifted by the difference T − TE. Example: Ke 3.0, T 0.05 and TE 0.02 give 3.03.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblDINKeE As Double
        Get
            Dim X As Double
            'Puntgemiddelde spoedontsluitingsmaat definieren( Ke + afwijking)
            'Actueele tand_Afstand = Puntgemiddelde spoedontsluitingsmaat + ( TEg - TEa )
            X = dblDINKe + (dblDINT - dblDINTE)
            Return X
        End Get
    End Property

    ''' <summary>
    ''' Recomputed and cached per standard. ANSI, JIS and ISO start from half the circular pitch, π
    ''' / (2 * diametral pitch), scaled by Inch. DIN uses Ke, and SAE is forced to 0.
    ''' </summary>
    <Browsable(False)>
    Public Property dblMinEffectiveSpaceWidth As Double
        Get
            Dim X As Double
            If Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                ' min_useful_spacewidth = Pii / ( 2 * diametral_pitch ) = end_ meetingradius_ tangentfigure
                ' min_Effectivespacewidth = min_Effectivespacewidth - fillet_
                ' fillet_ = 2 * Addendum_ modification * Tan(Pressure_ Angle_ (met))
                ' fillet is the triangular space at the root which needs to be subtracted from the end_circularfigures.
                If Tolerance_Class <> enumTolerance_Class.No_Class Then
                    ' The pressure-angle bands widen the base. At diametral pitch 10, 30° gives
                    ' π/20 = 0.15708, up to 37.5° gives (1.5708 + 0.1)/10 = 0.16708, and above
                    ' that gives 0.17708, each times Inch.
                    Select Case dblPressureAngle
                        Case Is <= 30.01
                            ' Both fit branches assign the same expression, so intFit does not
                            ' change the result here.
                            If intFit = 2 Then
                                ' radial_fitted Gear
                                ' chamfered Hub ( TANG OF Spline )
                                m_dblMinEffectiveSpaceWidth = Pii / (2 * dblDiametralPitch) * Inch
                            Else
                                ' underchamfered plunge - type hub radial fit ( TANG OF Spline )
                                m_dblMinEffectiveSpaceWidth = Pii / (2 * dblDiametralPitch) * Inch
                            End If
                        Case Is <= 37.51
                            m_dblMinEffectiveSpaceWidth = (Pii / 2 + 0.1) / dblDiametralPitch * Inch
                        Case Else
                            m_dblMinEffectiveSpaceWidth = (Pii / 2 + 0.2) / dblDiametralPitch * Inch
                    End Select

                    ' The fillet term is subtracted after the band is chosen. A modification of
                    ' 0.01 at 30° removes 0.011547.
                    X = 2 * dblAddendumModification * Math.Tan(dblPressureAngle * Pii / 180)
                    m_dblMinEffectiveSpaceWidth -= X
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ' min_useful_spacewidth = Pii / 2 * module = end_meetingradius_tangentfigure
                ' min_Effectivespacewidth = min_Effectivespacewidth - 2 * Addendum_modification * Tan(Pressure_Angle_met)
                If Tolerance_Class <> enumTolerance_Class.No_Class Then
                    ' The module standards also compute this from dblDiametralPitch, so the
                    ' diametral pitch must already match the module for the value to be in step
                    ' with the other module-based widths.
                    m_dblMinEffectiveSpaceWidth = Pii / (2 * dblDiametralPitch) * Inch
                    X = 2 * dblAddendumModification * Math.Tan(dblPressureAngle * Pii / 180)
                    m_dblMinEffectiveSpaceWidth -= X
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.DIN_5480 Or Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                'Minimaale tand_Afstand specificeren= puntgemiddelde spoedontsluitingsmaat 
                If Deviation <> enmTolerance_Position.No_Class Then
                    m_dblMinEffectiveSpaceWidth = dblDINKe
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.JIS_B_1603 Then
                ' min_useful_spacewidth = Pii / 2 * module = end_meetingradius_tangentfigure
                ' min_Effectivespacewidth = min_Effectivespacewidth - 2 * Addendum_modification * Tan(Pressure_Angle_met)
                If Tolerance_Class_JIS <> enumTolerance_ClassJIS.No_Class Then
                    m_dblMinEffectiveSpaceWidth = Pii / (2 * dblDiametralPitch) * Inch
                    X = 2 * dblAddendumModification * Math.Tan(dblPressureAngle * Pii / 180)
                    m_dblMinEffectiveSpaceWidth -= X
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.ISO_4156_1_2021 Then
                'S(min_useful_spacewidth) = Pii / 2 * module = end_meetingradius_tangentfigure
                If Tolerance_Class_ISO_4156 <> 0 Then
                    ' ISO subtracts no fillet term, unlike the ANSI and JIS branches.
                    m_dblMinEffectiveSpaceWidth = Pii / (2 * dblDiametralPitch) * Inch
                End If
            ElseIf Standard = SplineInherit.InternationalStandard.SAE Then
                If Tolerance_Class <> enumTolerance_Class.No_Class Then
                    ' SAE defines no minimum effective width here and stores 0 whenever a class is
                    ' set.
                    m_dblMinEffectiveSpaceWidth = 0
                End If
            End If

            ' Standards with no class or deviation set return the cached field unchanged.
            Return m_dblMinEffectiveSpaceWidth
        End Get
        Set(value As Double)
            m_dblMinEffectiveSpaceWidth = value
        End Set
    End Property

    ''' <summary>
    ''' Half the face width, which places the axial middle plane of the spline.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblMidPlane As Double
        Get
            Return dblFaceWidth / 2
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 for every index.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblCenterDistance(Index As Short) As Double
        'Inherits only
        Get
            Return 0
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Uses a derived pin size when auto-pin is on, or when no pin diameter has been stored (zero).
    ''' Otherwise it returns the stored value. Every metric table value is in mm and is scaled by
    ''' Inch / 25.4.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblPinDiameter As Double
        Get
            ' x = = end_meetingradiusactual_toolingmip = minor_useful_diamminstace_figure - fillet minus a tolerance to allow for machining variations in the minor diameter
            If (blnUseAutoPin = True) Or m_dblPinDiameter = 0 Then
                Select Case Standard

                    Case SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996
                        ' ANSI diametral uses a constant over the diametral pitch. Diametral pitch
                        ' 10 gives 0.1728 * Inch.
                        Return (1.728 / dblDiametralPitch * Inch)

                    Case SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989
                        Dim d As Double = 0.0
                        ' The small margins above 30, 37.5 and 45 let values rounded just past a
                        ' nominal angle still pick that angle's table. Angles above 45.0001 leave
                        ' d at 0.
                        Select Case dblPressureAngle
                            Case Is <= 30.0001
                                d = GetDRI_30DegreeModule(dblModule, intNumberOfTeeth) * Inch / 25.4
                            Case Is <= 37.5001
                                d = GetDRI_375DegreeModule(dblModule, intNumberOfTeeth) * Inch / 25.4
                            Case Is <= 45.0001
                                d = GetDRI_45DegreeModule(dblModule, intNumberOfTeeth) * Inch / 25.4
                        End Select
                        Return d

                    Case SplineInherit.InternationalStandard.ISO_4156_1_2021
                        Dim d As Double = 0.0
                        Select Case dblPressureAngle
                            Case Is <= 30.0001
                                d = GetDRI_30DegreeModule(dblModule, intNumberOfTeeth) * Inch / 25.4
                            Case Is <= 37.5001
                                d = GetDRI_375DegreeModule(dblModule, intNumberOfTeeth) * Inch / 25.4
                            Case Is <= 45.0001
                                d = GetDRI_45DegreeModule(dblModule, intNumberOfTeeth) * Inch / 25.4
                        End Select
                        Return d

                    Case SplineInherit.InternationalStandard.DIN_5480, SplineInherit.InternationalStandard.DIN_5482
                        ' DIN picks the pin from module bands, and some bands refine by tooth
                        ' count or reference diameter. Module 1.0 gives 2.0 mm for 11 or 13 teeth,
                        ' 1.5 mm for 23 or 27 teeth, and 1.75 mm otherwise. Modules above 10 match
                        ' no band and end at the final Return 0.
                        Select Case dblModule
                            Case Is <= 0.5
                                Return 1.0 * Inch / 25.4
                            Case Is <= 0.6
                                Return 1.0 * Inch / 25.4
                            Case Is <= 0.75
                                Select Case intNumberOfTeeth
                                    Case 6, 10, 14, 22, 26
                                        Return 1.5 * Inch / 25.4
                                    Case Else
                                        Return 1.25 * Inch / 25.4
                                End Select
                            Case Is <= 0.8
                                Select Case intNumberOfTeeth
                                    Case 6, 10
                                        Return 1.4 * Inch / 25.4
                                    Case Else
                                        Return 1.5 * Inch / 25.4
                                End Select
                            Case Is <= 1.0
                                Select Case intNumberOfTeeth
                                    Case 11, 13
                                        Return 2.0 * Inch / 25.4
                                    Case 23, 27
                                        Return 1.5 * Inch / 25.4
                                    Case Else
                                        Return 1.75 * Inch / 25.4
                                End Select
                            Case Is <= 1.25
                                Return 2.25 * Inch / 25.4
                            Case Is <= 1.5
                                Return 2.75 * Inch / 25.4
                            Case Is <= 1.75
                                Select Case dblDINReferenceDiameter
                                    ' The reference-diameter cases compare a Double for exact
                                    ' equality, so only diameters stored exactly as these whole
                                    ' numbers select the 3.0 mm pin.
                                    Case 13, 16, 18, 20, 23, 25, 30, 32, 37, 39, 58
                                        Return 3.0 * Inch / 25.4
                                    Case 110
                                        If intNumberOfTeeth = 60 Then Return 3.5 * Inch / 25.4 Else Return 3.25 * Inch / 25.4
                                    Case 120
                                        If intNumberOfTeeth = 66 Then Return 3.5 * Inch / 25.4 Else Return 3.25 * Inch / 25.4
                                    Case Else
                                        Return 3.25 * Inch / 25.4
                                End Select
                            Case Is <= 2.0
                                Return 3.5 * Inch / 25.4
                            Case Is <= 2.5
                                Select Case dblDINReferenceDiameter
                                    Case 28
                                        Return 4.25 * Inch / 25.4
                                    Case Else
                                        Return 4.5 * Inch / 25.4
                                End Select
                            Case Is <= 3.0
                                ' Module 3 with 200 teeth falls in the ≥160 case and gives 5.5 mm.
                                Select Case intNumberOfTeeth
                                    Case 6, 7
                                        Return 5.0 * Inch / 25.4
                                    Case Is >= 160
                                        Return 5.5 * Inch / 25.4
                                    Case Else
                                        Return 5.25 * Inch / 25.4
                                End Select
                            Case Is <= 4.0
                                Return 7.0 * Inch / 25.4
                            Case Is <= 5.0
                                Return 9.0 * Inch / 25.4
                            Case Is <= 6.0
                                Select Case intNumberOfTeeth
                                    Case 7
                                        Select Case dblDINReferenceDiameter
                                            Case 50
                                                Return 10.0 * Inch / 25.4
                                            Case Else
                                                Return 10.5 * Inch / 25.4
                                        End Select
                                    Case 8
                                        Select Case dblDINReferenceDiameter
                                            Case 55
                                                Return 10.0 * Inch / 25.4
                                            Case Else
                                                Return 10.5 * Inch / 25.4
                                        End Select
                                    Case Is >= 320
                                        Return 11.0 * Inch / 25.4
                                    Case Else
                                        Return 10.5 * Inch / 25.4
                                End Select
                            Case Is <= 8.0
                                Select Case dblDINReferenceDiameter
                                    Case 65
                                        Return 13.0 * Inch / 25.4
                                    Case Else
                                        Return 14.0 * Inch / 25.4
                                End Select
                            Case Is <= 10.0
                                Return 18.0 * Inch / 25.4
                        End Select

                    ' JIS uses its own lookup tables with the same pressure-angle bands. An angle
                    ' above 45.0001 matches none and falls through to return 0.
                    Case SplineInherit.InternationalStandard.JIS_B_1603

                        Select Case dblPressureAngle
                            Case Is <= 30.0001
                                Return GetDRI_30DegreeJIS(dblModule, intNumberOfTeeth) * Inch / 25.4
                            Case Is <= 37.5001
                                Return GetDRI_375DegreeJIS(dblModule, intNumberOfTeeth) * Inch / 25.4
                            Case Is <= 45.0001
                                Return GetDRI_45DegreeJIS(dblModule, intNumberOfTeeth) * Inch / 25.4
                        End Select
                End Select
            Else
                Return m_dblPinDiameter
            End If
            ' Reached for SAE, for a DIN module above 10, and for a JIS pressure angle above
            ' 45.0001.
            Return 0
        End Get
    End Property

#Region " Root_ Diameter "

    ''' <summary>
    ''' The minor diameter used for display and DXF output, chosen by option as average, maximum or
    ''' minimum, or 0 if the option matches none.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblMinorDiameterForDisplayDXF As Double
        Get
            Select Case Default1.objOptions.Component_Creation_Minor_Diameter_Int
                Case Options.MMCminorDia.Use_Average_Minor_Diameter
                    Return dblMinorDiameterAvg
                Case Options.MMCminorDia.Use_Maximum_Minor_Diameter
                    Return dblMinorDiameterMax
                Case Options.MMCminorDia.Use_Minimum_Minor_Diameter
                    Return dblMinorDiameterMin
            End Select

            Return 0.0
        End Get
    End Property

    ''' <summary>
    ''' Always the minimum minor diameter, independent of the display option above.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblMinorDiameter As Double
        Get
            Return dblMinorDiameterMin
        End Get
    End Property

#End Region

    ''' <summary>
    ''' The addendum coefficient comes from the standard and the pressure-angle band: 0.5 up to 30°,
    ''' 0.45 up to 37.5° and 0.4 above. DIN_5480 uses a fixed 0.45, DIN_5482 uses 0, and ANSI
    ''' diametral uses 0.5. The result is cached in m_dblAddendumCoef.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblAddendumCoef As Double
        Get
            If Standard = InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                m_dblAddendumCoef = 0.5
            ElseIf Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                ' ANSI module and JIS compare against exact 30.0 and 37.5, while ISO allows 30.01
                ' and 37.51. An angle of 30.005 is therefore 0.45 for ANSI module but 0.5 for ISO.
                Select Case dblPressureAngle
                    Case Is <= 30.0
                        m_dblAddendumCoef = 0.5
                    Case Is <= 37.5
                        m_dblAddendumCoef = 0.45
                    Case Else
                        m_dblAddendumCoef = 0.4
                End Select
            ElseIf Standard = InternationalStandard.DIN_5480 Then
                m_dblAddendumCoef = 0.45
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                m_dblAddendumCoef = 0.0
            ElseIf Standard = InternationalStandard.JIS_B_1603 Then
                Select Case dblPressureAngle
                    Case Is <= 30.0
                        ' For JIS at 30° or less, every listed fit gives 0.5. A fit outside 0–2
                        ' leaves the previously cached coefficient.
                        Select Case intFit
                            Case 0
                                m_dblAddendumCoef = 0.5
                            Case 1
                                m_dblAddendumCoef = 0.5
                            Case 2
                                m_dblAddendumCoef = 0.5
                        End Select
                    Case Is <= 37.5
                        m_dblAddendumCoef = 0.45
                    Case Else
                        m_dblAddendumCoef = 0.4
                End Select
            ElseIf Standard = InternationalStandard.ISO_4156_1_2021 Then
                Select Case dblPressureAngle
                    Case Is <= 30.01
                        m_dblAddendumCoef = 0.5
                    Case Is <= 37.51
                        m_dblAddendumCoef = 0.45
                    Case Else
                        m_dblAddendumCoef = 0.4
                End Select
            End If
            ' SAE has no branch, so it returns whatever coefficient was cached last.
            Return m_dblAddendumCoef
        End Get
    End Property

#Region " Spline Definitions "

    ''' <summary>
    ''' Returns the tooth-point array, rebuilding it as needed. Outside model creation it rebuilds
    ''' only when Recalculate is set. During model creation it rebuilds on every read, with
    ''' blnForDXF choosing the final CreateToothArray argument. Recalculate is cleared after either
    ''' path.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property myDB(blnForDXF As Boolean) As Double()
        Get
            If Not m_dblDB Is Nothing Then
                ' A cached array with fewer than 10 entries is treated as stale and forces a
                ' rebuild.
                If m_dblDB.Length < 10 Then Recalculate = True
            End If
            Dim theCondition As MaterialCondition = MaterialCondition.Maximum_Material_Condition
            'CreatingModel (Used to distinguish between actual teeth and teeth that are prohibited
            'CleanForDXF (Used to distinguish between actual teeth for rendered models that may include tapers and profile relief )
            If Not My.Forms.frmGearTrax.blnCreatingModel Then
                ' Outside model creation the last argument is always True, the same value the DXF
                ' path uses.
                If Recalculate Then
                    If Standard = InternationalStandard.SAE Then
                        CreateToothArraySAE(Me, m_dblDB)
                    Else
                        CreateToothArray(Me, m_dblDB, False, 0, 0, theCondition, False, True)
                    End If
                End If
            Else
                ' SAE uses its own builder in both paths, so blnForDXF has no effect for SAE.
                If Standard = InternationalStandard.SAE Then
                    CreateToothArraySAE(Me, m_dblDB)
                ElseIf blnForDXF = True Then
                    CreateToothArray(Me, m_dblDB, False, 0, 0, theCondition, False, True)
                Else 'For Rendered Model
                    CreateToothArray(Me, m_dblDB, False, 0, 0, theCondition, False, False)
                End If
            End If
            ' Clearing the flag here makes later reads reuse m_dblDB until some other code sets
            ' Recalculate again.
            Recalculate = False
            Return m_dblDB
        End Get
    End Property

    ''' <summary>
    ''' A text wrapper over intNumberOfTeethMOWOver. Writes go through that property's setter, so
    ''' the same clamping applies.
    ''' </summary>
    <Browsable(False)>
    Public Property strNumberOfTeethMOWOver As String
        Get
            Return intNumberOfTeethMOWOver.ToString
        End Get
        Set(value As String)
            ' Integer.Parse throws on text that is not a whole number, so invalid input raises an
            ' exception before any clamping happens.
            intNumberOfTeethMOWOver = Integer.Parse(value)
        End Set
    End Property

    ''' <summary>
    ''' The number of teeth spanned for measurement over wires, stored in slot 8 of m_intStream.
    ''' Without user input it is recomputed on every read as the largest half of the tooth count: 16
    ''' teeth give 8 and 15 teeth give 7.
    ''' </summary>
    <Browsable(False)>
    Public Property intNumberOfTeethMOWOver As Integer
        Get
            If Not Default1.objOptions.AllowUserInputTeethMOW Then
                If IsEven(intNumberOfTeeth) Then
                    m_intStream(8) = intNumberOfTeeth / 2
                Else
                    m_intStream(8) = (intNumberOfTeeth - 1) / 2
                End If
            Else
                ' When user input is allowed, the halved default is written only if nothing has
                ' been stored yet (zero), so a user value is kept.
                If m_intStream(8) = 0 Then
                    If IsEven(intNumberOfTeeth) Then
                        m_intStream(8) = intNumberOfTeeth / 2
                    Else
                        m_intStream(8) = (intNumberOfTeeth - 1) / 2
                    End If
                End If
            End If
            Return m_intStream(8)
        End Get
        Set(value As Integer)
            ' Zero or negative values are ignored. Larger values are capped at half the tooth
            ' count, so setting 10 on a 15-tooth spline stores 7.
            If value > 0 Then
                If IsEven(intNumberOfTeeth) Then
                    If value > intNumberOfTeeth / 2 Then
                        m_intStream(8) = intNumberOfTeeth / 2
                    Else
                        m_intStream(8) = value
                    End If
                Else
                    If value > (intNumberOfTeeth - 1) / 2 Then
                        m_intStream(8) = (intNumberOfTeeth - 1) / 2
                    Else
                        m_intStream(8) = value
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter coerces the stored count for restricted standards and writes the coerced value
    ''' back, so reading can change m_intNumberofTeeth.
    ''' </summary>
    <Browsable(False)>
    Public Property intNumberOfTeeth() As Integer
        Get
            If Standard = InternationalStandard.SAE Then
                ' For SAE, any count other than 4, 6, 10 or 16 becomes 10.
                If m_intNumberofTeeth <> 4 And m_intNumberofTeeth <> 6 And m_intNumberofTeeth <> 10 And m_intNumberofTeeth <> 16 Then m_intNumberofTeeth = 10 'Assume 10T 'Number of teeth for only 4,6,10 & 16 level of Spline
            ElseIf Standard = InternationalStandard.DIN_5482 Then
                ' For DIN_5482, a count outside 8–44, or equal to 11, becomes 16.
                If m_intNumberofTeeth < 8 Or m_intNumberofTeeth > 44 Or m_intNumberofTeeth = 11 Then m_intNumberofTeeth = 16
            End If
            Return m_intNumberofTeeth
        End Get
        Set(value As Integer)
            ' For DIN_5482 a disallowed value is silently ignored and the old count is kept. Other
            ' standards accept only 1 to 999.
            If Standard = InternationalStandard.DIN_5482 Then
                If value < 8 Or value > 44 Or value = 11 Then
                Else
                    m_intNumberofTeeth = value
                End If
            Else
                If value < 1000 And value > 0 Then
                    m_intNumberofTeeth = value
                End If
            End If
            ' After the count changes, the wire-measurement span is reduced so it never exceeds
            ' half the new count. Going from 20 teeth to 9 drops a span of 10 to 4.
            If IsEven(m_intNumberofTeeth) Then
                If intNumberOfTeethMOWOver > m_intNumberofTeeth / 2 Then intNumberOfTeethMOWOver = m_intNumberofTeeth / 2
            Else
                If intNumberOfTeethMOWOver > (intNumberOfTeeth - 1) / 2 Then intNumberOfTeethMOWOver = (m_intNumberofTeeth - 1) / 2
            End If
        End Set
    End Property

    ''' <summary>
    ''' The gauge sector size grows with tooth count in steps of 14 teeth after 30. For example, 40
    ''' teeth give 3 and 80 teeth give 6.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property intNumberOfTeethGoNoGoSector As Integer
        Get
            'Special//Brooch_pin_sector
            'Brooch PIN ( Minor, Pitch, Major )
            '< 6 teeth=1, 6 - 30 teeth = 2, 31 - 44 Teeth = 3, 45 - 58 Teeth = 4, 59 - 72 Teeth = 5, 73 - 86 Teeth = 6. etc
            Dim X As Integer
            X = intNumberOfTeeth
            If X < 6 Then Return 1
            If X < 31 Then Return 2
            If X < 45 Then Return 3
            If X < 59 Then Return 4
            If X < 73 Then Return 5
            If X < 87 Then Return 6
            ' Counts of 87 and above all map to 7.
            Return 7
        End Get
    End Property

    ''' <summary>
    ''' How many teeth to pattern. First_10 caps at 10, so a 6-tooth spline gives 6. All gives the
    ''' full count, and None gives 0.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property intTeethToPattern As Integer
        Get
            ' An enum value outside the three cases falls off the end and returns the Integer
            ' default, 0.
            Select Case Teeth_To_Pattern
                Case TeethToPattern.First_10
                    If intNumberOfTeeth < 10 Then Return intNumberOfTeeth Else Return 10
                Case TeethToPattern.All
                    Return intNumberOfTeeth
                Case TeethToPattern.None
                    Return 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Pitch diameter is teeth / diametral pitch, scaled by Inch. 20 teeth at diametral pitch 10
    ''' give 2 * Inch.
    ''' </summary>
    <Browsable(False)>
    Public Property dblPitchDiameter As Double
        Get
            Return intNumberOfTeeth / dblDiametralPitch * Inch
        End Get
        Set(value As Double)
            ' The setter solves for diametral pitch using the current tooth count, so the tooth
            ' count must be set first. Setting 2 * Inch with 20 teeth gives back a diametral pitch
            ' of 10.
            dblDiametralPitch = intNumberOfTeeth / value * Inch
        End Set
    End Property

    ''' <summary>
    ''' Dividing by Inch removes the scaling applied in dblPitchDiameter and leaves teeth /
    ''' diametral pitch, which is then multiplied by 25.4. 20 teeth at diametral pitch 10 give 50.8.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblPitchDiameterMM() As Double
        Get
            Return dblPitchDiameter / Inch * 25.4
        End Get
    End Property

    ''' <summary>
    ''' The pressure angle in degrees. DIN_5482 always reads as 30, and that value is written back
    ''' into the field.
    ''' </summary>
    <Browsable(False)>
    Public Property dblPressureAngle() As Double
        Get
            If Standard = InternationalStandard.DIN_5482 Then
                m_dblPressureAngle = 30
            End If
            Return m_dblPressureAngle
        End Get
        Set(value As Double)
            ' Values outside the open range 12 to 50 are ignored without error, so the previous
            ' angle stays.
            If value > 12 And value < 50 Then
                m_dblPressureAngle = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Base diameter is pitch diameter × cos(pressure angle). A pitch diameter of 2 at 30° gives
    ''' 1.732.
    ''' </summary>
    <Browsable(False)>
    Public Property dblBaseDiameter() As Double
        Get
            Return dblPitchDiameter * Math.Cos(dblPressureAngle * Pii / 180)
        End Get
        Set(value As Double)
            ' Setting the base diameter changes the pitch diameter, and through its setter the
            ' diametral pitch. The pressure angle stays as it is.
            dblPitchDiameter = value / Math.Cos(dblPressureAngle * Pii / 180)
        End Set
    End Property

    ''' <summary>
    ''' A tolerance unit from a diameter d in mm, used only by ANSI module and JIS. Up to 500 it is
    ''' 0.45·∛d + 0.001·d, so d = 125 gives 2.25 + 0.125 = 2.375. Above 500 it is 0.004·d + 2.1, so
    ''' d = 1000 gives 6.1.
    ''' </summary>
    Protected Function GetTolerancebyPDModule(d As Double) As Double
        'Returns in mm ( Does not depend on metric or inch )
        If Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
            If d <= 500 Then
                Return 0.45 * d ^ (1 / 3) + 0.001 * d
            Else
                Return 0.004 * d + 2.1
            End If
        ElseIf Standard = InternationalStandard.JIS_B_1603 Then
            If d <= 500 Then
                Return 0.45 * d ^ (1 / 3) + 0.001 * d
            Else
                Return 0.004 * d + 2.1
            End If
        Else
            ' Every other standard gets 0 from this function.
            Return 0
        End If

    End Function

#End Region
End Class
