' Exposes how one assembly position sits relative to its parent: axial position, mate angle, mate
' type, and a compensation angle that turns the parent's rotation into a tooth-aligned rotation
' for this part. The parent is looked up on every access by matching strMate against strName
' across objAssemblyGearTeq.colAssyPositions. As a result, dblZ, sngMateCompensateAngle and
' dblSpurShaftAngle recurse up the whole parent chain. Several getters also write state: the
' compensation getter stores results through its setter, intMateType updates the parent's error
' text, and the bevel getters run SetBevelPairProperties before reading pitch angles. String
' properties parse input through ExtractDegreeValue or ExtractSimpleValue and set IsDirty only
' when the rounded value changes.
Imports System.ComponentModel
Imports System.EventArgs
Partial Public Class AssyPosition
#Region "Component Relationships"


#End Region


    ''' <summary>
    ''' The getter builds an absolute axial position by recursing up the parent chain, while m_dblZ
    ''' holds only this position's own offset, which the setter writes. So whenever a parent exists,
    ''' reading back a value just set gives a different number. Example: with a parent at Z 10, a
    ''' parent mid plane of 2 and an own mid plane of 3, Joined_Part_Side_1 gives 15 and
    ''' Joined_Part_Side_2 gives 5.
    ''' </summary>
    <Browsable(False)>
    Public Property dblZ() As Double
        Get
            Dim eval As Object
            Dim eval2 As Object
            Dim objParentComponent As Object
            Dim objRefComponent As Object
            Dim objParentAP As AssyPosition

            objParentAP = Me.objParentAssyPosition

            ' With no parent, the stored offset is already the absolute position, and this is
            ' where the recursion stops at the root.
            If objParentAP Is Nothing Then
                Return Me.m_dblZ

            End If

            If Me.intMateType = Global.GearTrax.MateType.Joined_Part_Side_1 Then
                objParentComponent = objParentAP.objComponent
                objRefComponent = Me.objComponent
                ' A position without its own component reports 0 instead of a position derived
                ' from the parent.
                If objRefComponent Is Nothing Then

                    Return 0

                Else
                    ' A parent with no component contributes only its own Z, not a mid plane.
                    If objParentComponent Is Nothing Then Return objParentAP.dblZ + objRefComponent.dblMidPlane
                    Return objParentAP.dblZ + objParentComponent.dblMidPlane + objRefComponent.dblMidPlane

                End If
            ElseIf Me.intMateType = Global.GearTrax.MateType.Joined_Part_Side_2 Then
                objParentComponent = objParentAP.objComponent
                objRefComponent = Me.objComponent
                If objRefComponent Is Nothing Then

                    Return 0
                Else
                    ' Side 2 mirrors side 1 by subtracting the mid planes instead of adding them.
                    If objParentComponent Is Nothing Then Return objParentAP.dblZ - objRefComponent.dblMidPlane
                    Return objParentAP.dblZ - objParentComponent.dblMidPlane - objRefComponent.dblMidPlane

                End If
            Else

                eval = Nothing

                If objParentAP Is Nothing Then
                    eval = Nothing
                Else
                    eval = objParentAP.objComponent
                End If
                eval2 = Me.objComponent

                If eval2 Is Nothing Then
                    Return 0
                End If

                'special handling of face gears as a gear mates
                If TypeOf eval Is Spur Then
                    ' A gear mated to a face gear is placed from the face gear's axis rather than
                    ' from the parent's Z. The position is half its own pitch diameter plus its
                    ' addendum modification plus the center distance extension; for example, pitch
                    ' diameter 40, modification 0.5 and extension 0 give 20.5.
                    If intMateType = GearTrax.MateType.Gear Then
                        If eval.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
                            Dim objSpur As Spur = eval
                            Return eval2.dblpitchdiameter / 2 + eval2.dblAddendumModification + Me.dblCenterDistanceExtension
                        End If
                    End If
                End If
                ' Every other mate takes the parent's absolute Z plus this position's own offset,
                ' recursing until the root.
                Return objParentAP.dblZ + Me.m_dblZ
            End If

        End Get
        Set(value As Double)

            m_dblZ = value

        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the raw offset directly, without adding anything from the parent chain,
    ''' unlike dblZ.
    ''' </summary>
    <Browsable(False)>
    Public Property dblZdelta() As Double
        Get

            Return m_dblZ


        End Get
        Set(value As Double)
            m_dblZ = value

        End Set
    End Property

    ''' <summary>
    ''' The angular location of this child component with respect to it's parent component.
    ''' </summary>
    ''' <remarks>
    ''' This differs from "intSetMateAngle" by being the displayed rounded value, while intSetMateAngle
    ''' is the actual numerical angle in degrees.
    ''' </remarks>
    <System.ComponentModel.Category("a Mating Component"),
    GearTrax.OrderedPropertyGrid.PropertyOrder(102),
    Description("Mating Angle defines the angular position of the part relative to it's parent part. Specifing 90 degrees would put the component at 12:00 relative to the parent component.")>
    Public Property Mate_Angle() As String
        Get
            Return Format(Me.sngMateAngle, "0.000deg")
        End Get
        Set(ByVal value As String)
            Dim myValue As Double
            Dim myValid As Boolean

            ' Text that does not parse leaves the angle unchanged.
            ExtractDegreeValue(value, myValue, 4, myValid)
            If myValid Then
                ' Only values strictly between -360 and 360 are accepted, so 360 itself is dropped
                ' without any notice.
                If myValue < 360 And myValue > -360 Then
                    ' IsDirty is set only when the value differs at three decimals, which matches
                    ' the display. The new value is still stored either way, so 45.0001 replacing
                    ' 45 is kept without marking the position dirty.
                    If Math.Round(m_sngMateAngle, 3) <> Math.Round(myValue, 3) Then
                        IsDirty = True
                    End If
                    Me.m_sngMateAngle = myValue
                End If
            End If

        End Set
    End Property
    ''' <summary>
    ''' Shares its field with intMateType but skips the face gear tooth check that intMateType's
    ''' getter runs.
    ''' </summary>
    <System.ComponentModel.Category("a Mating Component"),
    GearTrax.OrderedPropertyGrid.PropertyOrder(101),
    Description("Mate Type is the type of mate a component has to its parent component.  Each component can have only one parent while a component may have many child components.")>
    Public Property Mate_Type() As MateType
        Get

            Return Me.m_intMateType

        End Get
        Set(value As MateType)
            m_intMateType = value
        End Set
    End Property


    ''' <summary>
    ''' The Angle (in degrees) around a parent component at which a child part is located.
    ''' </summary>
    ''' <remarks>
    ''' Note that in the flyweight framework, m_sngMateAngle is just used to hold an input value.
    ''' </remarks>
    <Browsable(False)>
    Public Property sngMateAngle() As Single
        Get
            Return Me.m_sngMateAngle
        End Get
        Set(ByVal value As Single)
            Me.m_sngMateAngle = value
        End Set
    End Property

    ''' <summary>
    ''' Mechanical meshing and teeth counts of gears drives the child positon's mate angle.
    ''' </summary>
    ''' <remarks>
    ''' Note that in the flyweight framework, m_dblMateCompensateAngle is just used to hold an output value.
    ''' </remarks>
    <Browsable(False)>
    Public Property sngMateCompensateAngle() As Single
        Get
            ' Outside the primary planet mode, any gear type other than 0 or Follower returns the
            ' stored value without recomputing it. Types 0 and Follower fall through to the
            ' parent-name checks below.
            If objAssemblyGearTeq.PlanetMode <> Options.PlanetMode.Primary Then
                Select Case Me.GearType
                    Case 0, Spur.GearType.Follower
                    Case Else

                        'CASE:Epicyclic conventional gearing and harmonic drive
                        Return Me.m_sngMateCompensateAngle

                End Select

            End If
            ' Positions whose parent name is empty, "None" or "n/a" get no computed compensation
            ' and return the stored value.
            If Me.strMate = "" Then

                'CASE:Follower or Any No Parent
                Return Me.m_sngMateCompensateAngle

            ElseIf Me.strMate = "None" Then

                'CASE: most shafts are with or without rolling elements
                Return Me.m_sngMateCompensateAngle

            ElseIf Me.strMate = "n/a" Then

                'CASE: the parent mate component could have gear, belt or chain; but a bore or shaft
                Return Me.m_sngMateCompensateAngle
            End If

            ' comp is this position's own component and objParentCom is the parent's; every branch
            ' below chooses its formula from the pair of types.
            Dim comp As Object = Formulas.GetComponetFromAP(Me)

            Dim objParentAP As AssyPosition = Me.objParentAssyPosition

            Dim objParentCom As Object = Me.objComponentParent

            ' Gear mates compute the tooth phase in radians. Several spur and bevel branches write
            ' the result through the setter and then return the stored field, so reading this
            ' property changes state.
            If Me.intMateType = Global.GearTrax.MateType.Gear Then

                'CASE:Simple gear train or spur gear differential or the gear on ring gear for epicyclic 
                If TypeOf objParentCom Is Spur And TypeOf comp Is Spur Then
                    Dim objGearB As Spur = objParentCom
                    Dim objGearA As Spur = comp
                    Dim tmpInstance As Short = Me.intInstance

                    If Me.intMateType = Global.GearTrax.MateType.Gear Then
                        Dim Aangle As Single
                        Dim Bangle As Single
                        Dim Cangle As Single

                        'CASE: Spur and Rack
                        If objGearA.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then

                            ' For a rack child, half of one parent tooth pitch (π/N) is subtracted
                            ' from the mate angle. Example: a parent with 20 teeth, a mate angle
                            ' of 90 and a parent compensation of 0 gives π/2 − π/20 ≈ 1.4137
                            ' radians.
                            Cangle = CType(Math.PI / objGearB.intNumberOfTeeth, Single)
                            Aangle = CType(Me.sngMateAngle * DegToRad, Single)
                            If Not IsEven(objGearB.intNumberOfTeeth) Then
                                Bangle = 0
                            Else
                                Bangle = 0
                            End If
                            Return (-objParentAP.sngMateCompensateAngle + Aangle + Bangle - Cangle)
                        ElseIf objGearB.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                            ' For a rack parent, the angle is the parent's mate angle plus half a
                            ' child tooth, minus a term scaled from the parent's compensation.
                            Aangle = CType(objParentAP.sngMateAngle * DegToRad, Single)
                            Bangle = CType(Math.PI / objGearA.intNumberOfTeeth, Single)

                            Cangle = CType((20 / objGearA.intNumberOfTeeth) * objParentAP.sngMateCompensateAngle, Single)
                            Return (Aangle + Bangle - Cangle)

                        Else
                            ' Converts the mate angle into arc length along the parent's pitch
                            ' circle, with the Inch factors rescaling units between the two gears.
                            ' The next step turns that arc into degrees of child rotation.
                            ' Example: mate angle 90, parent pitch diameter 40, child pitch
                            ' diameter 20 and equal Inch factors give an arc of 0.25·π·40 ≈ 31.42,
                            ' and 31.42/(20π)·360 = 180 degrees.
                            Bangle = CType((Me.sngMateAngle / 360) * Math.PI _
                                                            * objGearB.dblpitchdiameter _
                                                            / objGearB.Inch _
                                                            * objGearA.Inch, Single)

                            Bangle = CType(Bangle / (objGearA.dblpitchdiameter * Math.PI) * 360, Single)
                            Cangle = Me.sngMateAngle

                            ' With an internal parent, the mate angle is subtracted rather than
                            ' added, and half a child tooth (π/N radians) is always added after
                            ' conversion.
                            If objParentCom.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then

                                Bangle -= Cangle
                                'bangle in radian
                                'convert angle between centers to tooth angle

                                Bangle = CType(Bangle * DegToRad + (Math.PI / objGearA.intNumberOfTeeth), Single)

                                ' Both terms are negated here, so the parent's compensation,
                                ' scaled by the pitch diameter ratio, enters with the opposite
                                ' overall sign to the other spur branches.
                                Me.sngMateCompensateAngle = CType(-Bangle - (objParentAP.sngMateCompensateAngle * (objGearB.dblpitchdiameter / objGearB.Inch * objGearA.Inch / objGearA.dblpitchdiameter)), Single)
                            ElseIf objGearA.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then

                                Bangle += Cangle
                                ' Adds a half-tooth offset in degrees, since π/N divided by
                                ' radians per degree equals 180/N. It is added only when both
                                ' tooth counts are even or both are odd. Example: parent 20 and
                                ' child 30 teeth add 6 degrees.
                                If IsEven(objGearB.intNumberOfTeeth) Then
                                    If Not IsEven(objGearA.intNumberOfTeeth) Then
                                    Else
                                        'even/even
                                        Bangle = CType(Bangle + (Math.PI / (objGearA.intNumberOfTeeth)) / ((2 * Math.PI) / 360), Single)
                                    End If
                                Else
                                    If IsEven(objGearA.intNumberOfTeeth) Then
                                    Else
                                        'odd/odd
                                        Bangle = CType(Bangle + (Math.PI / (objGearA.intNumberOfTeeth)) / ((2 * Math.PI) / 360), Single)
                                    End If
                                End If
                                If objGearA.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                                    Me.sngMateCompensateAngle = CType(((Bangle) * DegToRad - (objParentAP.sngMateCompensateAngle * (objGearB.dblpitchdiameter / objGearB.Inch * objGearA.Inch / objGearA.dblpitchdiameter))), Single)
                                Else
                                    Me.sngMateCompensateAngle = CType(((Bangle) * DegToRad - (objParentAP.sngMateCompensateAngle * (objGearB.dblpitchdiameter / objGearB.Inch * objGearA.Inch / objGearA.dblpitchdiameter))), Single)
                                End If

                            Else
                                'Exterior-exterior spur mesh 
                                Bangle += Cangle
                                ' For an external-external mesh, half a child tooth is added only
                                ' when the child's tooth count is even; 24 teeth, for example, add
                                ' 7.5 degrees.
                                If IsEven(objGearA.intNumberOfTeeth) Then
                                    Bangle = CType(Bangle + (Math.PI / (objGearA.intNumberOfTeeth)) / ((2 * Math.PI) / 360), Single)
                                End If
                                If objGearA.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then
                                    'Internal-External
                                    Me.sngMateCompensateAngle = CType(((Bangle) * DegToRad - (objParentAP.sngMateCompensateAngle * (objGearB.dblpitchdiameter / objGearB.Inch * objGearA.Inch / objGearA.dblpitchdiameter))), Single)
                                Else
                                    ' Converts to radians, then subtracts the parent's
                                    ' compensation scaled by the Inch-corrected pitch diameter
                                    ' ratio. The minus sign makes the child turn opposite to its
                                    ' parent.
                                    Me.sngMateCompensateAngle = CType(((Bangle) * DegToRad - (objParentAP.sngMateCompensateAngle * (objGearB.dblpitchdiameter / objGearB.Inch * objGearA.Inch / objGearA.dblpitchdiameter))), Single)
                                End If

                            End If

                        End If
                        ' For the spur-spur branches this returns the value that was just written
                        ' through the setter.
                        Return Me.m_sngMateCompensateAngle
                    End If
                    Me.sngMateCompensateAngle = objParentAP.sngMateCompensateAngle

                    'SPUR GEARSET AND WORMGEAR SET
                ElseIf TypeOf objParentCom Is WormGearSet And TypeOf comp Is Spur Then

                    If intMateType = GearTrax.MateType.Gear Then
                        ' A spur on a worm set gets only a half-tooth offset, π/N, independent of
                        ' the worm's compensation.
                        Return Math.PI / comp.intNumberOfTeeth
                    End If

                    'CASE: Bevel Gear off Bevel
                ElseIf TypeOf objParentCom Is Bevel And TypeOf comp Is Bevel Then

                    Dim objBevelA As Bevel = objParentCom
                    Dim objBevelB As Bevel = comp

                    If Me.intMateType = Global.GearTrax.MateType.Gear Then

                        Dim anglefromDegrees As Double

                        ' An even tooth count ends with π/N and an odd count with 2π/N. Example:
                        ' 16 teeth give about 0.196 radians and 15 teeth about 0.419 radians.
                        anglefromDegrees = Math.PI / objBevelB.intNumberOfTeeth

                        If IsEven(objBevelB.intNumberOfTeeth) Then
                            anglefromDegrees = (Math.PI / objBevelB.intNumberOfTeeth)
                        Else
                            anglefromDegrees += Math.PI / objBevelB.intNumberOfTeeth
                        End If
                        ' The parent's compensation is scaled by the tooth ratio, parent over
                        ' child, and negated because meshing bevels counter-rotate.
                        Me.sngMateCompensateAngle = CSng(anglefromDegrees + objParentAP.sngMateCompensateAngle * -(objBevelA.intNumberOfTeeth / objBevelB.intNumberOfTeeth))
                    End If

                    Return Me.m_sngMateCompensateAngle

                ElseIf TypeOf objParentCom Is Elliptical And TypeOf comp Is Elliptical Then

                    Dim objEllipticalA As Elliptical = objParentCom
                    Dim objEllipticalB As Elliptical = comp

                    If Me.intMateType = MateType.Gear Then
                        ' The elliptical phase comes from GetMateEllipticalAngle_deg, given the
                        ' parent's compensation, with its sign reversed.
                        Return -GetMateEllipticalAngle_deg(objParentAP.sngMateCompensateAngle)
                    End If

                    Return Me.m_sngMateCompensateAngle

                End If

                'CASE: Belt or chain 
            Else
                ' A belt or chain keeps the parent's direction: the parent's compensation is
                ' scaled by parent teeth over child teeth with no sign flip, and half a child
                ' tooth is added when the child's count is even. Example: parent 30 teeth with 0.2
                ' and child 15 teeth adds 0.4 to the stored value, with no half tooth because 15
                ' is odd.
                If Me.intMateType = Global.GearTrax.MateType.Belt_or_Chain Then
                    Dim BangleIfOdd As Single
                    BangleIfOdd = 0
                    If IsEven(comp.intNumberOfTeeth) Then

                        BangleIfOdd = CType(Math.PI / (comp.intNumberOfTeeth), Single)
                    End If
                    Return CType(Me.m_sngMateCompensateAngle + (objParentAP.sngMateCompensateAngle) * (objParentCom.intNumberOfTeeth / comp.intNumberOfTeeth) + BangleIfOdd, Single)
                ElseIf intMateType = Global.GearTrax.MateType.Shaft Then

                    ' Splines copy the parent's angle unchanged.
                    If TypeOf objComponent Is SplineInternal Or TypeOf objComponent Is SplineExternal Then
                        Return objParentAP.sngMateCompensateAngle
                    Else
                        ' Shaft Cases
                        '1 + child    comp + (prev * direction)
                        '2 + normal parent Case already handled above
                        '3 + bearing/shaft/bore parent
                        If objParentAP.sngMateCompensateAngle > 99999 Then
                            ' A parent compensation above 99999 or below -99999 collapses to 0
                            ' instead of being passed on to the shaft.
                            Return 0
                        Else
                            If objParentAP.sngMateCompensateAngle < -99999 Then
                                Return 0
                            Else
                                ' A shaft on a face gear takes the reversed angle; every other
                                ' shaft takes the parent's angle unchanged.
                                If TypeOf objParentAP.objComponent Is Spur Then
                                    Dim objSpur As Spur = objParentAP.objComponent
                                    If objSpur.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
                                        Return -objParentAP.sngMateCompensateAngle
                                    End If

                                End If
                            End If

                            Return objParentAP.sngMateCompensateAngle
                        End If

                    End If
                ElseIf Me.intMateType = Global.GearTrax.MateType.Bore Then
                    ' A bore reverses the parent's angle and gives 0 when there is no parent.
                    If objParentAP IsNot Nothing Then

                        Return -objParentAP.sngMateCompensateAngle
                    Else
                        Return 0
                    End If
                Else
                    ' Any other mate type inherits the parent's angle unchanged.
                    If objParentAP IsNot Nothing Then
                        Return objParentAP.sngMateCompensateAngle
                    Else
                        Return 0
                    End If
                End If

            End If
            ' Reached by Gear mates whose component pair matches none of the branches above, such
            ' as a Spur on a Bevel.
            Return 0

        End Get
        Set(value As Single)

            If Math.Abs(value) > 99999 Then
                Dim breakpointHook As Integer = 1
            End If
            m_sngMateCompensateAngle = value

        End Set
    End Property


    <Browsable(False)>
    Public Property intMateType As MateType
        Get
            ' Every read of this property reruns the face gear tooth check. It clears, and may
            ' set, the error text in slot 55 of the parent's ErrorMessage, and it copies
            ' the tooth count of DefaultGTX.objSpurGear2 into the parent's intFaceGearMateTeeth.
            ' Mate_Type reads the same field without these side effects.
            Const column As Short = 55
            ' Reads Mate_Type rather than intMateType, because reading intMateType here would
            ' re-enter this getter without end.
            If Me.Mate_Type = GearTrax.MateType.Gear Then


                If TypeOf Me.objComponent Is Spur Then
                    Dim objSpur As Spur = Me.objComponent
                    If objSpur.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                        If TypeOf Me.objComponentParent Is Spur Then
                            Dim objSpurParent As Spur = Me.objComponentParent

                            objSpurParent.ErrorMessage(column) = ""

                            If objSpurParent.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
                                objSpurParent.intFaceGearMateTeeth = DefaultGTX.objSpurGear2.intNumberOfTeeth

                                If objSpur.intNumberOfTeeth <> objSpurParent.intFaceGearMateTeeth Then
                                    objSpurParent.ErrorMessage(column) = "The number of teeth for the face gear mate does not match the number of teeth in the mating gear."
                                Else
                                    objSpurParent.ErrorMessage(column) = ""
                                End If

                            End If
                        End If

                    End If

                End If
            End If

            Return Me.m_intMateType
        End Get
        Set(value As MateType)
            Me.m_intMateType = value
        End Set
    End Property


    ''' <summary>
    ''' A numeric instance counter for components with the same name used in multiple mate relationships (used in mate naming and processing components at a more detail level.)
    ''' </summary>
    ''' <remarks>
    ''' This is not the convential intInstance usage that instance of a class is for.
    ''' </remarks>
    <Browsable(False)>
    Public ReadOnly Property intInstance As Short
        Get
            ' Numbering is 1-based: this position counts itself plus each earlier position whose
            ' component has the same strname. Example: the third position using a given name gets
            ' 3. A position without a component always gets 1.
            Dim instanceCount As Short
            Dim compareAssyPosition As AssyPosition

            instanceCount = 1

            For Each compareAssyPosition In objAssemblyGearTeq.colAssyPositions
                ' Only entries before this one are counted, so the order of colAssyPositions
                ' decides the numbering. If this position is not in the collection, every match is
                ' counted.
                If Me Is compareAssyPosition Then Exit For
                If compareAssyPosition.objComponent IsNot Nothing Then
                    If objComponent IsNot Nothing Then
                        If objComponent.strname = compareAssyPosition.objComponent.strname Then
                            instanceCount += 1
                        End If
                    End If
                End If
            Next

            Return instanceCount

        End Get
    End Property

    ''' <summary>
    ''' The AssyPosition for the reference that this AssyPosition relates to for Position and/or MateAngle.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property objParentAssyPosition As AssyPosition
        Get
            Dim objAssyPosition As AssyPosition

            ' A linear search where the first position with a matching name wins and an unmatched
            ' name yields Nothing. Each call rescans the collection, so the recursive getters
            ' rescan once per level.
            For Each objAssyPosition In objAssemblyGearTeq.colAssyPositions

                If Me.strMate = objAssyPosition.strName Then Return objAssyPosition

            Next

            Return Nothing

        End Get
    End Property
    ''' <summary>
    ''' The strName of the parent child relaationship with it's parent component. Only assemblies like an artmguide are without a parent component 
    ''' and the strMate is null.
    ''' </summary>
    <Browsable(False)>
    Public Property strMate() As String
        Get
            Return Me.m_strMate
        End Get
        Set(value As String)
            ' Assigning a position's own name is silently ignored, so no position can name itself
            ' as its own parent in the chain the recursive getters walk.
            If value <> Me.strName Then Me.m_strMate = value
        End Set
    End Property
    <Browsable(False)>
    ReadOnly Property dblSumofAddModCoefs As Double
        Get
            'It only applies to spur gear operating at center distance.  In this cases is not necessary subtract dblAdditionalCent.
            Dim objParentAP As AssyPosition
            objParentAP = Me.objParentAssyPosition

            ' Only a spur mated to a spur parent gives a sum; every other case gives 0.
            If TypeOf Me.objComponent Is Spur Then
                If objParentAP IsNot Nothing Then
                    If TypeOf objParentAP.objComponent Is Spur Then
                        Dim objSpur1 As Spur
                        Dim objSpur2 As Spur
                        objSpur1 = Me.objComponent
                        objSpur2 = objParentAP.objComponent

                        Return objSpur1.dblAddModCoef + objSpur2.dblAddModCoef
                    End If
                End If
            End If
            Return 0
        End Get
    End Property
    <Browsable(False)>
    Property SumofAddModCoefs As String
        Get
            Return Format(dblSumofAddModCoefs, "0.0000")
        End Get
        Set(ByVal value As String)
            'It only applies to spur gear operating at center distance.  In this cases is not necessary subtract dblAdditionalCent.
            Dim myValue As Double
            Dim myValid As Boolean
            ' The parsed total is not kept on this position. It is split between the DefaultGTX
            ' gears: gear 1 receives the total minus gear 2's coefficient. Example: an input of
            ' 0.5 with gear 2 at 0.2 sets gear 1 to 0.3.
            ExtractSimpleValue(value, myValue, 4, myValid)
            If myValid Then
                DefaultGTX.objSpurGear1.dblAddModCoef() = myValue - (DefaultGTX.objSpurGear2.dblAddModCoef)
            End If

        End Set
    End Property
    'Sum_of_Pitch_Angles
    <System.ComponentModel.Category("Bevel Gears"),
    Description("")>
    Property Sum_of_Pitch_Angles As String
        Get
            ' Whether the value is displayed depends on Default1.objActiveComponent being a Bevel,
            ' not on this position's own component.
            If TypeOf Default1.objActiveComponent Is Bevel Then
                Return Format(Me.dblSumofPitchAngles, "0.000deg")
            Else
                Return "n/a"
            End If
        End Get
        Set(value As String)
            Dim myValue As Double
            Dim myValid As Boolean
            ExtractDegreeValue(value, myValue, 4, myValid)

            If myValid Then
                ' Only values strictly between 10 and 180 degrees are accepted.
                If myValue > 10 And myValue < 180 Then
                    If Math.Round(m_dblSumofPitchAngles, 3) <> Math.Round(myValue, 3) Then
                        IsDirty = True
                    End If
                    ' The setter only stores m_dblSumofPitchAngles. The getter recomputes from
                    ' pitch angles, so it does not return the stored value.
                    Me.dblSumofPitchAngles = myValue
                End If

            End If
        End Set
    End Property
    <Browsable(False)>
    Property dblSumofPitchAngles As Double
        Get
            Dim objParentAP As AssyPosition
            objParentAP = Me.objParentAssyPosition
            If TypeOf Me.objComponent Is Bevel Then
                If objParentAP IsNot Nothing Then
                    If TypeOf objParentAP.objComponent Is Bevel Then

                        ' SetBevelPairProperties runs before the pitch angles are read, so every
                        ' read of this property also runs that pair setup.
                        SetBevelPairProperties(Me.objComponent, objParentAP.objComponent)
                        Dim objBevelPinion As Bevel = Me.objComponent
                        Dim objBevelGear As Bevel = objParentAP.objComponent
                        Return objBevelPinion.dblPitchAngle + objBevelGear.dblPitchAngle

                    Else
                        ' When the parent is not a Bevel, only this gear's own pitch angle is
                        ' returned; with no parent at all, the result is 0.
                        Dim objBevel As Bevel = Me.objComponent
                        Return objBevel.dblPitchAngle
                    End If
                End If
            End If
            Return 0
        End Get
        Set(value As Double)
            m_dblSumofPitchAngles = value
        End Set
    End Property


    <Browsable(False)>
    Public ReadOnly Property dblSpurCrossShaftAngle() As Double
        Get
            'The returning values must be equal the value selected by the user (objAssemblyGearTeq.dblSpurCrossShaftAngle)
            'This property is meant to be used with Mate_Type=MateType.Gear
            If Me.Mate_Type = Global.GearTrax.MateType.Gear Then
                ' Assumes the component of a Gear mate is a Spur.
                Dim Spur As Spur = Me.objComponent
                If Spur.External_Internal_Rack = Global.GearTrax.Spur.ExternalInternalRack.External Then
                    If Me.objComponentParent Is Nothing Then
                        Return 0
                    Else
                        If TypeOf Me.objComponentParent Is Spur Then
                            Dim objSpur2 As Spur = Me.objComponentParent
                            If objSpur2.External_Internal_Rack = Global.GearTrax.Spur.ExternalInternalRack.External Then
                                ' For an external spur pair, the value comes from the DefaultGTX
                                ' gears, not from this position's components. Only matching helix
                                ' hands give a nonzero result, twice gear 1's helix angle; for
                                ' example, two 15 degree right-hand helices give 30.
                                If DefaultGTX.objSpurGear1.Helix_Direction = DefaultGTX.objSpurGear2.Helix_Direction Then
                                    Return DefaultGTX.objSpurGear1.dblHelicalAngle * 2
                                End If
                            End If
                        End If


                    End If
                End If


            End If
            Return 0
        End Get
    End Property

    <Browsable(False)>
    Public Property dblSpurShaftAngle() As Double
        Get

            ' The result is cached in m_dblStream(0): a face gear or worm parent gives 90, an
            ' external spur parent passes the parent's shaft angle up the chain, and internal,
            ' rack or non-gear mates give 0. A parent of any other type, or none with an external
            ' gear, returns whatever m_dblStream(0) already holds, for example from the setter.
            If Me.Mate_Type = Global.GearTrax.MateType.Gear Then
                Dim Spur As Spur = Me.objComponent
                If Spur.External_Internal_Rack = Global.GearTrax.Spur.ExternalInternalRack.External Then
                    If Me.objComponentParent Is Nothing Then
                        Return 0
                    Else
                        If TypeOf Me.objComponentParent Is Global.GearTrax.Spur Then
                            Dim objSpur2 As Global.GearTrax.Spur = Me.objComponentParent

                            If objSpur2.External_Internal_Rack = Global.GearTrax.Spur.ExternalInternalRack.Face Then
                                Me.m_dblStream(0) = 90
                            Else
                                ' The recursion climbs through chains of external spur meshes
                                ' until it reaches a face gear, worm set or non-gear mate.
                                Return Me.objParentAssyPosition.dblSpurShaftAngle
                            End If

                        ElseIf TypeOf Me.objComponentParent Is WormGearSet Then
                            Me.m_dblStream(0) = 90
                        End If
                    End If
                Else
                    Me.m_dblStream(0) = 0
                End If
            Else
                Me.m_dblStream(0) = 0
            End If

            Return Me.m_dblStream(0)
        End Get
        Set(value As Double)
            Me.m_dblStream(0) = value

        End Set
    End Property
    <Browsable(False)>
    Public ReadOnly Property dblBevelShaftAngle() As Double
        Get
            Dim objParentAP As AssyPosition

            If TypeOf Me.objComponent Is Bevel Then
                objParentAP = Me.objParentAssyPosition
                If objParentAP IsNot Nothing Then
                    If TypeOf objParentAP.objComponent Is Bevel Then
                        SetBevelPairProperties(Me.objComponent, objParentAP.objComponent)
                        ' Adds this position's stored pitch-angle sum to the parent's computed
                        ' sum, and the parent's sum itself includes the grandparent's pitch angle
                        ' when that is also a Bevel.
                        Return Me.m_dblSumofPitchAngles + objParentAP.dblSumofPitchAngles
                    End If
                    Return 0

                End If
            End If
            Return 0
        End Get
    End Property


    ''' <summary>
    ''' Runs the bevel pair setup for this position and its parent only when both components are
    ''' Bevels, and does nothing otherwise. It applies the same guard as the getters above, without
    ''' reading any value.
    ''' </summary>
    Public Sub SetBevelPair()

        Dim objAssyPosition As AssyPosition
        objAssyPosition = Me
        If TypeOf objAssyPosition.objComponent Is Bevel Then
            Dim objParentAP As AssyPosition
            objParentAP = objAssyPosition.objParentAssyPosition
            If objParentAP IsNot Nothing Then
                If TypeOf objParentAP.objComponent Is Bevel Then
                    SetBevelPairProperties(objAssyPosition.objComponent, objParentAP.objComponent)
                End If
            End If

        End If


    End Sub

End Class
