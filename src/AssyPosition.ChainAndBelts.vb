' Adds spline-clearance, chain, timing-belt and vee-belt properties to AssyPosition for a property
' grid. The string properties format values for display or parse typed input, and the hidden
' Double properties hold or compute the numbers. Before computing, each one checks the type of
' this position's component, the type of its mate and the mate type, and returns a text message or
' a sentinel number when they don't fit. For splines the mate is looked up by name; for sprockets
' and pulleys it is objComponentParent. Chain, gear-belt and vee-belt center distances live in
' separate backing fields: lengths are computed from them on read, and writing a length solves
' back for the center distance.
Imports System.ComponentModel
Imports GearTrax.OrderedPropertyGrid
Imports System.Math
Partial Public Class AssyPosition

#Region " Properties "  'A ------------------------------------------------------------------------------------------------------

    ''' <summary>
    ''' Takes whichever of this spline and its Shaft-mated spline is internal and whichever is
    ''' external, and subtracts the external's min effective tooth thickness from the internal's max
    ''' effective space width. Each value is first divided by its own component's Inch factor so
    ''' both sit on one scale, then the difference is multiplied back by an Inch factor. 919191
    ''' comes back when no internal/external pair is found, including when this component is not a
    ''' spline.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblEffectiveClearance() As Double
        Get
            Dim objSpExternal As SplineExternal = Nothing
            Dim objSpInternal As SplineInternal = Nothing


            If TypeOf objComponent Is SplineExternal Then
                objSpExternal = objComponent

                If intMateType = MateType.Shaft Then
                    ' Formulas.GetAPbyName resolves the mate from strMate; a Nothing result leaves
                    ' the internal side unset, so the sentinel is returned.
                    Dim objActiveAPParent As AssyPosition = Formulas.GetAPbyName(strMate)
                    If objActiveAPParent Is Nothing Then
                        objSpInternal = Nothing
                    Else
                        ' A mate that is also external, or not a spline at all, is ignored, so two
                        ' external splines end at the sentinel.
                        If TypeOf objActiveAPParent.objComponent Is SplineInternal Then
                            objSpInternal = objActiveAPParent.objComponent
                        End If
                    End If
                End If

                If objSpExternal IsNot Nothing And objSpInternal IsNot Nothing Then
                    ' In this branch the difference is scaled by the internal spline's Inch
                    ' factor.
                    Return (objSpInternal.dblMaxEffectiveSpaceWidth / objSpInternal.Inch - objSpExternal.dblMinEffectiveToothThickness / objSpExternal.Inch) * objSpInternal.Inch
                End If

            ElseIf TypeOf objComponent Is SplineInternal Then
                objSpInternal = objComponent
                If intMateType = MateType.Shaft Then
                    Dim objActiveAPParent As AssyPosition = Formulas.GetAPbyName(strMate)
                    If objActiveAPParent Is Nothing Then
                        objSpExternal = Nothing
                    Else
                        If TypeOf objActiveAPParent.objComponent Is SplineExternal Then
                            objSpExternal = objActiveAPParent.objComponent
                        End If
                    End If
                End If

                If objSpExternal IsNot Nothing And objSpInternal IsNot Nothing Then
                    ' In this branch the difference is scaled by the external spline's Inch
                    ' factor, the mirror of the branch above.
                    Return (objSpInternal.dblMaxEffectiveSpaceWidth / objSpInternal.Inch - objSpExternal.dblMinEffectiveToothThickness / objSpExternal.Inch) * objSpExternal.Inch
                End If

            End If
            Return 919191
        End Get
    End Property



    <Category("Spline Tolerances ANSI"), Description("Defines the Minimum Actual Clearance.  This is a read only value per the selected standard/class.")>
    Public ReadOnly Property Clearance_Actual_Minimum() As String
        Get
            ' The type test is on Default1.objActiveComponent, not on this position's
            ' objComponent.
            If TypeOf Default1.objActiveComponent Is SplineInternal Or TypeOf Default1.objActiveComponent Is SplineExternal Then
                Dim strMinActualClear As String = Format(dblMinActualToothClearance, strDecimals & LengthUnits)
                ' dblMinActualToothClearance returns 999999 when it finds no usable spline mate,
                ' and that sentinel is recognized from the first six characters of the formatted
                ' text rather than by comparing the number.
                If Microsoft.VisualBasic.Left(strMinActualClear, 6) = "999999" Then
                    Return "no mating spline"
                End If
                Return strMinActualClear
            End If
            Return "n/a"
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblMinActualToothClearance() As Double
        Get
            ' GetMySplineMateAP supplies the mate position; Nothing means the joint has no spline
            ' mate and falls through to the 999999 sentinel at the end.
            Dim objMateSP As AssyPosition = GetMySplineMateAP()

            Dim objSpExternal As SplineExternal = Nothing
            Dim objSpInternal As SplineInternal = Nothing

            If objMateSP Is Nothing Then
                'there is no spline mate in this joint.
            Else
                If TypeOf objComponent Is SplineExternal Then
                    objSpExternal = objComponent
                    If TypeOf objMateSP.objComponent Is SplineInternal Then
                        objSpInternal = objMateSP.objComponent
                        ' Both branches compute the same sum whichever side this position holds:
                        ' the external spline's default indexed value at 5 plus the internal
                        ' spline's GetEffectiveVariation(5).
                        Return objSpExternal(5) + objSpInternal.GetEffectiveVariation(5)
                    Else
                        ' A mate of the same kind, or a non-spline mate, gives the sentinel that
                        ' Clearance_Actual_Minimum turns into "no mating spline".
                        Return 999999
                    End If

                ElseIf TypeOf objComponent Is SplineInternal Then
                    objSpInternal = objComponent
                    If TypeOf objMateSP.objComponent Is SplineExternal Then
                        objSpExternal = objMateSP.objComponent
                        Return objSpExternal(5) + objSpInternal.GetEffectiveVariation(5)
                    Else
                        Return 999999
                    End If

                Else
                    ' False converts to 0 for the Double return.
                    Return False
                End If
            End If
            Return 999999
        End Get
    End Property


    <Category("Spline Tolerances ANSI"), Description("Defines the Minimum Effective Clearance.  The value is always 0.00")>
    Public ReadOnly Property Clearance_Effective_Minimum() As String
        Get
            If TypeOf Default1.objActiveComponent Is SplineInternal Or TypeOf Default1.objActiveComponent Is SplineExternal Then
                Return Format(0, strDecimals & LengthUnits)
            End If
            Return "n/a"
        End Get
    End Property


#End Region ' Properties ------------------------------------------------------------------------------------------------------

#Region " Chain Sprocket Variables "  'B ------------------------------------------------------------------------------------------------------


    ''' <summary>
    ''' Shows the stored distance only when this component and objComponentParent are both sprockets
    ''' and the mate type is Belt_or_Chain. A sprocket with a non-sprocket parent shows n/a; a
    ''' sprocket pair with another mate type shows the message.
    ''' </summary>
    <Category("Chain Sprocket"), Description("The distance between the centers of a pair of chain sprockets.")>
    Public Property Center_Distance_Chain() As String
        Get
            If TypeOf objComponent Is Sprocket Then
                Dim objActiveSproc As Sprocket = objComponent
                Dim objActiveAP As AssyPosition = objParentAssyPosition
                Dim objActiveAPParent As Object = objComponentParent
                If TypeOf objActiveAPParent Is Sprocket AndAlso Not objActiveAPParent Is Nothing Then
                    If intMateType = MateType.Belt_or_Chain Then
                        Return Format(dblCenterDistanceChain, strDecimals & LengthUnits)
                    End If
                    Return "Mate type is not a Chain type."
                End If
                Return "n/a"
            End If
            Return "n/a"
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double, blnUseValue As Boolean
            ' ExtractLinearValue parses the text into dblValue using LengthUnits and reports
            ' through blnUseValue; the stored distance changes only when that flag is set and
            ' stays as it was otherwise.
            Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnUseValue)
            If blnUseValue Then dblCenterDistanceChain = dblValue
        End Set
    End Property


    ''' <summary>
    ''' Uses the same sprocket-pair and mate-type checks as Center_Distance_Chain. Writing it passes
    ''' the parsed number to the dblChainLength setter, which solves for a new center distance
    ''' instead of storing a length.
    ''' </summary>
    <Category("Chain Sprocket"), Description("Defines the length of chain for this component and its parent.")>
    Public Property Chain_Length() As String
        Get
            If TypeOf objComponent Is Sprocket Then
                Dim objActiveSproc As Sprocket = objComponent
                Dim objActiveAP As AssyPosition = objParentAssyPosition
                Dim objActiveAPParent As Object = objComponentParent
                If TypeOf objActiveAPParent Is Sprocket AndAlso Not objActiveAPParent Is Nothing Then
                    If intMateType = MateType.Belt_or_Chain Then
                        Return Format(dblChainLength, strDecimals & LengthUnits)
                    Else
                        Return "Mate type is not a Chain type."
                    End If
                Else
                    Return "n/a"
                End If
            End If
            Return "n/a"
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double, blnUseValue As Boolean
            Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnUseValue)
            If blnUseValue Then
                dblChainLength = dblValue
            End If
        End Set
    End Property


    ''' <summary>
    ''' Never stored, always computed. It reads the tooth counts, pitch diameters and chain pitch of
    ''' this sprocket and its parent sprocket, plus dblCenterDistanceChain. It returns 0 when the
    ''' pair or the mate type doesn't fit.
    ''' </summary>
    <Browsable(False)>
    Public Property dblChainLength() As Double
        Get
            If TypeOf objComponent Is Sprocket Then
                Dim objActiveSproc As Sprocket = objComponent
                Dim objActiveAP As AssyPosition = objParentAssyPosition
                Dim objActiveAPParent As Object = objComponentParent
                If TypeOf objActiveAPParent Is Sprocket Then
                    Dim objMateSproc As Sprocket = objActiveAPParent
                    If intMateType = MateType.Belt_or_Chain Then

                        'Chain_Length is really PI * (objActiveSproc.dblPitchDiameter/2 + MateS.dblPitchDiameter/2) 
                        'unless the Center_Distance_Chain dim is applied in which case
                        Dim shtBigSprocketTeeth, shtSmallSprocketTeeth As Int16
                        Dim sngBigSprocketPitchRadius, sngSmallSprocketPitchRadius As Single
                        ' The sprocket with more teeth is treated as the big one. On equal counts
                        ' the parent is taken as big, and the length comes out the same either
                        ' way: the two wrap shares then add to one full tooth count, and
                        ' cos(alpha) ignores the sign of alpha.
                        If objActiveSproc.intNumberofTeeth > objMateSproc.intNumberofTeeth Then
                            shtBigSprocketTeeth = objActiveSproc.intNumberofTeeth
                            shtSmallSprocketTeeth = objMateSproc.intNumberofTeeth

                            sngBigSprocketPitchRadius = objActiveSproc.dblPitchDiameter / 2
                            ' The parent's radius is converted into this sprocket's units by
                            ' dividing by its Inch factor and multiplying by this one's. Radii are
                            ' held as Single, so only single precision reaches alpha.
                            sngSmallSprocketPitchRadius = objMateSproc.dblPitchDiameter / 2 / objMateSproc.Inch * objActiveSproc.Inch
                        Else
                            shtBigSprocketTeeth = objMateSproc.intNumberofTeeth
                            shtSmallSprocketTeeth = objActiveSproc.intNumberofTeeth

                            sngBigSprocketPitchRadius = objMateSproc.dblPitchDiameter / 2 / objMateSproc.Inch * objActiveSproc.Inch
                            sngSmallSprocketPitchRadius = objActiveSproc.dblPitchDiameter / 2
                        End If


                        Dim dblAlpha As Double
                        ' A zero center distance would divide by zero, so alpha is forced to 0 and
                        ' the spans add nothing. Two 20-tooth sprockets at pitch 0.5 then give
                        ' just 5 + 5 = 10.
                        If dblCenterDistanceChain = 0 Then
                            dblAlpha = 0
                        Else
                            ' Alpha is the tilt of the straight spans from the line of centers.
                            ' The arcsine's argument must lie within -1 to 1, which means the
                            ' radii may differ by no more than the center distance.
                            dblAlpha = Formulas.ArcSin((sngBigSprocketPitchRadius - sngSmallSprocketPitchRadius) / dblCenterDistanceChain)
                        End If

                        ' The larger sprocket is wrapped by 180 + 2*alpha degrees of chain and the
                        ' smaller by 180 - 2*alpha, with alpha converted from radians to degrees
                        ' for the wrap shares. Each wrap counts as that share of teeth times
                        ' pitch, and the two straight spans are added. With alpha at zero, two
                        ' 20-tooth sprockets on a 0.5 pitch at C = 10 give 5 + 5 + 20 = 30.
                        Return (180 + (2 * dblAlpha * 180 / PI)) / 360 * shtBigSprocketTeeth * objActiveSproc.dblChainPitch + ((180 - (2 * dblAlpha * 180 / PI)) / 360 * shtSmallSprocketTeeth * objActiveSproc.dblChainPitch) + (2 * dblCenterDistanceChain * Math.Cos(dblAlpha))
                    End If
                End If
            End If
            Return 0
        End Get
        Set(ByVal value As Double)
            ' Writing a length solves for dblCenterDistanceChain. Nothing is stored when the mate
            ' type or this component doesn't fit, but a sprocket whose parent is not a sprocket
            ' has its center distance reset to 0.
            If intMateType = MateType.Belt_or_Chain Then
                If TypeOf objComponent Is Sprocket Then
                    Dim objActiveSproc As Sprocket = objComponent
                    Dim objActiveAP As AssyPosition = objParentAssyPosition
                    Dim objActiveAPParent As Object = objComponentParent
                    If TypeOf objActiveAPParent Is Sprocket Then
                        If intMateType = MateType.Belt_or_Chain Then

                            'Chain_Length is really PI * (objActiveSproc.dblPitchDiameter/2 + MateS.dblPitchDiameter/2) 
                            'unless the Center_Distance_Chain dim is applied in which case
                            '  change the Center_Distance_Chain

                            Dim dblSMdia As Double = objActiveSproc.dblPitchDiameter
                            ' The parent's diameter is read late-bound through Object and used
                            ' without Inch rescaling. It doesn't matter which diameter counts as
                            ' big, since only their sum and squared difference are used.
                            Dim dblBIGdia As Double = objActiveAPParent.dblPitchDiameter
                            Dim dblTB As Double = value
                            Dim dblRAD As Double = dblTB - PI * (dblSMdia + dblBIGdia) / 2
                            ' Larger root of the belt relation L = 2C + PI(D+d)/2 + (D-d)^2/(4C),
                            ' rearranged as 8C^2 - 4RC + (D-d)^2 = 0 with R = L - PI(D+d)/2. With
                            ' equal diameters, C = R/2. Math.Sqrt yields NaN when R^2 is below
                            ' 2(D-d)^2.
                            Dim dblCD As Double = (dblRAD + Math.Sqrt(dblRAD ^ 2 - (2 * ((dblBIGdia - dblSMdia) ^ 2)))) / (2 * 2)

                            dblCenterDistanceChain = dblCD
                            ' That belt-formula C is only the start: the getter reads the length
                            ' back by the sprocket formula, so C is stepped until that gives value.
                            For intStep As Integer = 1 To 50
                                ' The straight spans contribute about 2C to the length, so a
                                ' change dC moves the length by roughly 2dC; adding half the
                                ' remaining error closes most of the gap each pass. Every pass
                                ' rereads dblChainLength, so the loop runs the full length formula
                                ' 50 times.
                                dblCenterDistanceChain += (dblTB - dblChainLength) / 2
                            Next

                        End If
                    Else
                        dblCenterDistanceChain = 0
                    End If
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' Shows the chain length divided by twice the chain pitch, to two decimals. For example, a
    ''' length of 30 on pitch 0.5 shows 30.00. Chain_Number is compared late-bound, because the
    ''' parent is held as Object.
    ''' </summary>
    <Category("Chain Sprocket"), Description("Displays the number of even full pitches for this component and its parent sprocket.")>
    Public Property Even_Full_Pitches() As String
        Get
            If TypeOf objComponent Is Sprocket Then
                Dim objActiveSproc As Sprocket = objComponent
                Dim objActiveAP As AssyPosition = objParentAssyPosition
                Dim objActiveAPParent As Object = objComponentParent
                ' With no parent, the getter falls through to n/a.
                If objActiveAPParent Is Nothing Then
                ElseIf TypeOf objActiveAPParent Is Sprocket Then
                    If objActiveSproc.Chain_Number = objActiveAPParent.Chain_Number Then
                        If intMateType = MateType.Belt_or_Chain Then
                            Return Format(dblChainLength / (2 * objActiveSproc.dblChainPitch), "0.00")
                        Else
                            Return "Mate type is not a Chain type."
                        End If
                    Else
                        Return "Parent mate is not the same chain number."
                    End If
                Else
                    Return "Parent mate is not a sprocket."
                End If
            End If
            Return "n/a"
        End Get
        Set(ByVal value As String)
            Dim dblNumPitches As Double, blnUseValue As Boolean
            ' ExtractSimpleValue parses a plain number with no units. An accepted count is turned
            ' back into a length, count times twice the pitch, and handed to dblChainLength, whose
            ' setter does the actual center-distance solve.
            Default1.ExtractSimpleValue(value, dblNumPitches, 5, blnUseValue)
            If blnUseValue Then         'it is a valid number.
                If TypeOf objComponent Is Sprocket Then
                    Dim objActiveSproc As Sprocket = objComponent
                    Dim objActiveAP As AssyPosition = objParentAssyPosition
                    Dim objActiveAPParent As Object = objComponentParent
                    If TypeOf objActiveAPParent Is Sprocket Then
                        If objActiveSproc.Chain_Number = objActiveAPParent.Chain_Number Then
                            If objActiveAPParent Is Nothing Then
                            Else
                                dblChainLength = dblNumPitches * (2 * objActiveSproc.dblChainPitch)
                            End If
                        End If
                    End If
                End If
            End If
        End Set
    End Property

#End Region ' Chain Sprocket Variables ----------------------------------------------------------------------------------------------------

#Region " Gear Belt "  'C ------------------------------------------------------------------------------------------------------


    ''' <summary>
    ''' Plain store for the chain center distance. Center_Distance_Chain and the dblChainLength
    ''' solver write it, and the chain length formula reads it, treating 0 as alpha = 0.
    ''' </summary>
    <Browsable(False)>
    Public Property dblCenterDistanceChain() As Double
        Get
            Return m_dblCenterDistanceChain
        End Get
        Set(ByVal value As Double)
            m_dblCenterDistanceChain = value
        End Set
    End Property


    ''' <summary>
    ''' Unlike the chain version, only this component's type is checked, so any gear-belt pulley
    ''' shows the stored distance whatever its parent or mate type.
    ''' </summary>
    <Category("Gear Belt"), Description("The distance between the centers of a pair of timing belt pulleys.")>
    Public Property Center_Distance_GearBelt() As String
        Get
            If TypeOf objComponent Is GearBelt Then
                Return Format(dblCenterDistanceGearBelt, strDecimals & LengthUnits)
            End If
            Return "n/a"
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double, blnUseValue As Boolean
            Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnUseValue)
            If blnUseValue Then dblCenterDistanceGearBelt = dblValue
        End Set
    End Property


    <Category("Gear Belt"), Description("Currently this defines only the length of a belt for this component and its parent.")>
    Public Property Gear_Belt_Length() As String
        Get
            If TypeOf objComponent Is GearBelt Then
                Dim objActiveBP As GearBelt = objComponent
                Dim objActiveAP As AssyPosition = objParentAssyPosition
                Dim objActiveAPParent As Object = objComponentParent
                If TypeOf objActiveAPParent Is GearBelt Then
                    Dim objMateBP As GearBelt = objActiveAPParent
                    If intMateType = MateType.Belt_or_Chain Then

                        'BeltLength is really PI * (objActiveBP.dblPitchDiameter/2 + MateBP.dblPitchDiameter/2) 
                        'unless the Center_Distance_GearBelt dim is applied in which case
                        Dim sngBeltLength As Single

                        ' With no center distance set, the length is just this pulley's pitch
                        ' circumference; a diameter of 2 gives about 6.28. Otherwise it is 2C +
                        ' PI/2(D+d) + (D-d)^2/(4C), with the parent's diameter rescaled by the
                        ' Inch ratio. For d = 2, D = 4 and C = 10 this gives 20 + 9.42 + 0.1 =
                        ' 29.52.
                        If dblCenterDistanceGearBelt = 0 Then

                            sngBeltLength = objActiveBP.dblPitchDiameter * PI
                        Else

                            sngBeltLength = 2 * dblCenterDistanceGearBelt + ((PI / 2 * (objActiveBP.dblPitchDiameter + objMateBP.dblPitchDiameter / objMateBP.Inch * objActiveBP.Inch)) + (objActiveBP.dblPitchDiameter - (objMateBP.dblPitchDiameter / objMateBP.Inch * objActiveBP.Inch)) ^ 2 / (4 * dblCenterDistanceGearBelt))

                        End If

                        ' Passes through Single and is formatted to a fixed two decimals rather
                        ' than strDecimals.
                        Return Format(sngBeltLength, "0.00" & LengthUnits)

                    Else
                        Return "Mate type is not a belt mate."
                    End If
                Else
                    Return "Parent mate is not a gear belt pulley."
                End If
            End If
            Return "n/a"
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double, blnUseValue As Boolean
            Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnUseValue)
            ' The parsed length is inverted with the same closed form as the chain solver and
            ' stored directly, with no refinement loop. When both pulleys use the same units, it
            ' is the exact inverse of the getter's formula; for example, d = D = 2 and a length of
            ' 20 + 2PI give R = 20 and C = 10.
            If blnUseValue Then
                If TypeOf objComponent Is GearBelt Then

                    Dim objActiveBP As GearBelt = objComponent
                    Dim objActiveAP As AssyPosition = objParentAssyPosition
                    Dim objActiveAPParent As Object = objComponentParent
                    If TypeOf objActiveAPParent Is GearBelt Then

                        If intMateType = MateType.Belt_or_Chain Then
                            'Gear_Belt_Length = C + (PI / 2 * (dblBig + dblSM)) + (dblBig - dblSM) ^ 2/(4 * C)

                            Dim dblSMdia As Double = objActiveBP.dblPitchDiameter
                            Dim dblBIGdia As Double = objActiveAPParent.dblPitchDiameter
                            Dim dblTB As Double = dblValue
                            Dim dblRAD As Double = dblTB - PI * (dblSMdia + dblBIGdia) / 2
                            Dim dblCD As Double = (dblRAD + Math.Sqrt(dblRAD ^ 2 - (2 * ((dblBIGdia - dblSMdia) ^ 2)))) / (2 * 2)

                            dblCenterDistanceGearBelt = dblCD

                        Else
                            ' A mate type other than Belt_or_Chain clears the distance, while a
                            ' parent that isn't a gear-belt pulley leaves it untouched.
                            dblCenterDistanceGearBelt = 0
                        End If
                    End If

                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' Plain store read by Gear_Belt_Length, where 0 selects the single-pulley circumference.
    ''' </summary>
    <Browsable(False)>
    Public Property dblCenterDistanceGearBelt() As Double
        Get
            Return m_dblCenterDistanceGearBelt
        End Get
        Set(ByVal value As Double)
            m_dblCenterDistanceGearBelt = value
        End Set
    End Property

#End Region ' Gear Belt ------------------------------------------------------------------------------------------------------

#Region " Belt Pulley "  'D ------------------------------------------------------------------------------------------------------

    <Category("Belt Pulley"), Description("Currently this defines only the length of a belt for this component and its parent.")>
    Public Property Vee_Belt_Length() As String
        Get
            If TypeOf objComponent Is BeltPulley Then
                Dim objActiveBP As BeltPulley = objComponent
                Dim objActiveAP As AssyPosition = objParentAssyPosition
                Dim objActiveAPParent As Object = objComponentParent
                If TypeOf objActiveAPParent Is BeltPulley Then
                    Dim objMateBP As BeltPulley = objActiveAPParent
                    If intMateType = MateType.Belt_or_Chain Then

                        'BeltLength is really PI * (objActiveBP.dblPitchDiameter/2 + MateBP.dblPitchDiameter/2) 
                        'unless the Center_Distance_VeeBelt dim is applied in which case
                        Dim sngBeltLength As Single

                        ' Same formulas and cases as Gear_Belt_Length, but driven by
                        ' dblCenterDistanceVeeBelt and shown to three decimals.
                        If dblCenterDistanceVeeBelt = 0 Then

                            sngBeltLength = objActiveBP.dblPitchDiameter * PI
                        Else

                            sngBeltLength = 2 * dblCenterDistanceVeeBelt + ((PI / 2 * (objActiveBP.dblPitchDiameter + objMateBP.dblPitchDiameter / objMateBP.Inch * objActiveBP.Inch)) + (objActiveBP.dblPitchDiameter - (objMateBP.dblPitchDiameter / objMateBP.Inch * objActiveBP.Inch)) ^ 2 / (4 * dblCenterDistanceVeeBelt))

                        End If

                        Return Format(sngBeltLength, "0.000" & LengthUnits)

                    Else
                        Return "Mate type is not a Belt type."
                    End If
                Else
                    Return "Parent mate is not a belt pulley."
                End If
            End If
            Return "n/a"
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double, blnUseValue As Boolean
            Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnUseValue)
            If blnUseValue Then
                If TypeOf objComponent Is BeltPulley Then

                    Dim objActiveBP As BeltPulley = objComponent
                    Dim objActiveAP As AssyPosition = objParentAssyPosition
                    Dim objActiveAPParent As Object = objComponentParent
                    ' The checks run the other way from the gear-belt setter: a non-pulley parent
                    ' clears the distance, while a wrong mate type leaves it unchanged.
                    If TypeOf objActiveAPParent Is BeltPulley Then

                        If intMateType = MateType.Belt_or_Chain Then
                            'Vee_Belt_Length = C + (PI / 2 * (dblBig + dblSM)) + (dblBig - dblSM) ^ 2/(4 * C)

                            Dim dblSMdia As Double = objActiveBP.dblPitchDiameter
                            Dim dblBIGdia As Double = objActiveAPParent.dblPitchDiameter
                            Dim dblTB As Double = dblValue
                            Dim dblRAD As Double = dblTB - PI * (dblSMdia + dblBIGdia) / 2
                            ' Same larger-root inversion as the chain and gear-belt setters, using
                            ' this pulley's and the parent's diameters without Inch rescaling.
                            Dim dblCD As Double = (dblRAD + Math.Sqrt(dblRAD ^ 2 - (2 * ((dblBIGdia - dblSMdia) ^ 2)))) / (2 * 2)

                            dblCenterDistanceVeeBelt = dblCD

                        End If
                    Else
                        dblCenterDistanceVeeBelt = 0
                    End If

                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' Checks the mate type but not the parent, so a pulley whose parent isn't a pulley still shows
    ''' the stored distance.
    ''' </summary>
    <Category("Belt Pulley"), Description("The distance between the centers of a pair of belt pulleys.")>
    Public Property Center_Distance_BeltPulley() As String
        Get
            If TypeOf objComponent Is BeltPulley Then
                If intMateType = MateType.Belt_or_Chain Then
                    Return Format(dblCenterDistanceVeeBelt, strDecimals & LengthUnits)
                Else
                    Return "Mate type is not a Belt type."
                End If
            End If
            Return "n/a"
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double, blnUseValue As Boolean
            Default1.ExtractLinearValue(value, dblValue, 4, LengthUnits, blnUseValue)
            If blnUseValue Then dblCenterDistanceVeeBelt = dblValue
        End Set
    End Property

    ''' <summary>
    ''' Plain store shared by Vee_Belt_Length, its setter and Center_Distance_BeltPulley; 0 makes
    ''' the length fall back to one pulley's circumference.
    ''' </summary>
    <Browsable(False)>
    Public Property dblCenterDistanceVeeBelt() As Double
        Get
            Return m_dblCenterDistanceVeeBelt
        End Get
        Set(ByVal value As Double)
            m_dblCenterDistanceVeeBelt = value
        End Set
    End Property

#End Region ' Belt Pulley ----------------------------------------------------------------------------------------------------

End Class
