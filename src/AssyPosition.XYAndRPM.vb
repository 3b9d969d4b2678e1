' Derives an assembly position's X and Y coordinates and its RPM from the position it is mated to,
' rather than only storing them. Each getter reads objParentAssyPosition and recurses up the
' chain: a child sits at the parent's coordinate plus an offset built from a center distance and a
' mate angle in degrees, chosen by the parent component's type and the mate type. The setters work
' the other way: a belt or chain mate turns a new coordinate into a center distance and mate angle
' relative to the parent, a Spur gear mate gets a new center distance, and other mates write the
' stored field. RPM follows the same parent chain through teeth or pitch diameter ratios, with a
' separate path for planet-carrier drivers chosen by the assembly's planet mode. blnXYLocked makes
' both coordinate getters return the stored fields.
Option Strict Off
Option Explicit On

Imports System.ComponentModel

Partial Public Class AssyPosition

    ''' <summary>
    ''' Computed X of this position. The branches are tried in order: lock, planetary role, missing
    ''' component, parent component type, then mate type. Several branches fall back to m_dblX, so
    ''' the stored value matters only where no parent-based rule applies.
    ''' </summary>
    <Browsable(False)> Public Property dblX() As Double
        Get
            ' While locked, the parent is never read, so this position keeps m_dblX even when its
            ' parent moves.
            If blnXYLocked Then
                Return m_dblX
            Else
                ' Sun, ring and planet-carrier roles sit at X 0. dblY tests the same list, so
                ' these positions sit at the origin in both coordinates.
                If GearType = GearType.Ring_Gear_Driver Or GearType = GearType.Ring_Gear_Fixed Or GearType = GearType.Ring_Gear_Follower Or GearType = GearType.Planet_Carrier_Driver Or GearType = GearType.Sun_Driver Or GearType = GearType.Sun_Fixed Or GearType = GearType.Sun_Follower Or GearType = GearType.Planet_Carrier_Follower Then
                    Return 0.0#
                Else

                    ' A position with no component has X 0, and no parent is consulted.
                    If IsNothing(objComponent) Then Return 0.0#
                    ' obj is the parent's component, or Nothing at the root. It is typed Object,
                    ' so members such as External_Internal_Rack and inch are found at run time,
                    ' which Option Strict Off allows.
                    Dim obj As Object = If(Me.objParentAssyPosition Is Nothing, Nothing, objParentAssyPosition.objComponent)
                    If Not IsNothing(obj) Then 'rotation
                        If TypeOf obj Is Spur Then
                            If intMateType = MateType.Gear Then
                                If TypeOf objComponent Is Spur Then
                                    ' Two racks meshing get no derived placement and sit at X 0.
                                    If obj.External_Internal_Rack = Spur.ExternalInternalRack.Rack And objComponent.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                                        Return 0.0#
                                    ElseIf objComponent.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                                        ' A rack on a gear parent sits at the center distance
                                        ' along its own mate angle and then slides
                                        ' intRackTeethOffset circular pitches across it, so this
                                        ' uses Sin and dblY uses Cos. Example: distance 10, angle
                                        ' 0, offset 2, pitch 3 gives parent X + 10 here and parent
                                        ' Y + 6 in dblY.
                                        Return dblCenterDistanceActual * Math.Cos((sngMateAngle) * (System.Math.PI / 180)) + objParentAssyPosition.dblX - intRackTeethOffset * objComponent.dblCirclePitch * Math.Sin((sngMateAngle) * (System.Math.PI / 180))
                                    ElseIf obj.External_Internal_Rack = Spur.ExternalInternalRack.Rack And objComponent.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                                        ' An external gear on a rack parent is placed by the
                                        ' rack's mate angle turned 180°, and slides along the rack
                                        ' by its teeth offset, as in dblY.
                                        Return dblCenterDistanceActual * Math.Cos((objParentAssyPosition.sngMateAngle + 180) * (System.Math.PI / 180)) + objParentAssyPosition.dblX + intRackTeethOffset * objComponent.dblCirclePitch * Math.Sin((objParentAssyPosition.sngMateAngle) * (System.Math.PI / 180))
                                    ElseIf obj.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                                        ' Any child of a rack parent that is neither a rack nor
                                        ' external is placed opposite the rack's mate angle, with
                                        ' no tooth offset.
                                        Return dblCenterDistanceActual * Math.Cos((objParentAssyPosition.sngMateAngle + 180) * (System.Math.PI / 180)) + objParentAssyPosition.dblX
                                    ElseIf obj.External_Internal_Rack = Spur.ExternalInternalRack.Face Then 'face gear
                                        ' A face parent puts the child at half its pitch diameter
                                        ' plus half its face width, divided by obj.inch and
                                        ' multiplied by objComponent.inch. Example: pitch diameter
                                        ' 4, face width 1, both inch values 1 gives 2.5. The mate
                                        ' angle and the parent's X are not used.
                                        Return (((obj.dblpitchdiameter / 2) + (obj.dblfacewidth / 2)) / obj.inch) * objComponent.inch
                                    Else '-face rack
                                        ' Here the offset is divided by the child's inch and the
                                        ' parent X by the parent's inch, and the sum is multiplied
                                        ' by the child's inch. Example: distance 10, angle 0,
                                        ' parent X 5, both inch values 1 gives 15.
                                        Dim db As Double = dblCenterDistanceActual * Math.Cos(sngMateAngle * (System.Math.PI / 180)) / (objComponent.inch) + (objParentAssyPosition.dblX / obj.inch)
                                        Return db * objComponent.inch
                                    End If
                                End If
                                ' Reached under a Spur gear mate when the child is not a Spur, so
                                ' the child takes the parent's X.
                                Return objParentAssyPosition.dblX

                            ElseIf intMateType = MateType.Shaft Then 'shaft connect
                                ' Under a Spur parent, shaft mates and every other mate type take
                                ' the parent's X unchanged.
                                Return objParentAssyPosition.dblX
                            Else
                                Return objParentAssyPosition.dblX
                            End If
                        ElseIf TypeOf obj Is Bevel Then
                            ' A Bevel parent gives no offset in X for shaft or gear mates. Other
                            ' mate types keep the stored value.
                            If intMateType = MateType.Shaft Then 'shaft connect
                                Return objParentAssyPosition.dblX
                            ElseIf intMateType = MateType.Gear Then
                                Return objParentAssyPosition.dblX
                            Else
                                Return m_dblX
                            End If
                        ElseIf TypeOf obj Is Sprocket Then
                            If intMateType = MateType.Belt_or_Chain Then
                                ' A chain mate places the child in polar form around the parent.
                                ' Example: distance 10 at 90° gives about parent X (Cos of 90° in
                                ' floating point is a tiny nonzero value), while dblY adds 10.
                                Return dblCenterDistanceChain * Math.Cos(sngMateAngle * (System.Math.PI / 180)) + objParentAssyPosition.dblX
                            ElseIf intMateType = MateType.Shaft Then 'shaft connect
                                Return objParentAssyPosition.dblX
                            Else
                                Return m_dblX
                            End If
                        ElseIf TypeOf obj Is BeltPulley Then 'is this possible
                            If intMateType = MateType.Belt_or_Chain Then
                                ' The same polar placement as the chain case, using the vee-belt
                                ' center distance.
                                Return dblCenterDistanceVeeBelt * Math.Cos(sngMateAngle * (System.Math.PI / 180)) + objParentAssyPosition.dblX
                            ElseIf intMateType = MateType.Shaft Then 'shaft connect
                                Return objParentAssyPosition.dblX
                            Else
                                Return m_dblX
                            End If
                        ElseIf TypeOf obj Is GearBelt Then
                            If intMateType = MateType.Belt_or_Chain Then 'GearBelt
                                ' The same polar placement, using the gear-belt center distance.
                                Return dblCenterDistanceGearBelt * Math.Cos(sngMateAngle * (System.Math.PI / 180)) + objParentAssyPosition.dblX
                            ElseIf intMateType = MateType.Shaft Then 'shaft connect
                                Return objParentAssyPosition.dblX
                            Else
                                Return m_dblX
                            End If
                        ElseIf TypeOf objComponent Is SplineInternal Then
                            If intMateType = MateType.Shaft Then 'shaft connect
                                Return objParentAssyPosition.dblX
                            Else
                                Return m_dblX
                            End If
                        ElseIf TypeOf objComponent Is SplineExternal Then
                            If intMateType = MateType.Shaft Then 'shaft connect
                                Return objParentAssyPosition.dblX
                            Else
                                Return m_dblX
                            End If
                        ElseIf TypeOf obj Is WormGearSet Then
                            ' A worm parent gives no X offset. The child's offset from a worm lies
                            ' in Y (see dblY).
                            Return objParentAssyPosition.dblX

                        ElseIf TypeOf obj Is CycloidalSet Then
                            ' A cycloidal parent gives no X offset.
                            Return objParentAssyPosition.dblX
                        ElseIf TypeOf obj Is Elliptical Then
                            If intMateType = MateType.Gear Then
                                If TypeOf objComponent Is Elliptical Then
                                    Dim objElliptical As Elliptical = objComponent
                                    ' Elliptical gears sit apart along X by the child's dblA plus
                                    ' the parent's dblB. Example: parent X 0, dblA 3, dblB 2 gives
                                    ' 5.
                                    Return objParentAssyPosition.dblX + objElliptical.dblA + obj.dblB
                                End If

                            Else
                                ' Non-gear mates to an elliptical parent keep the stored X.
                                Return m_dblX
                            End If
                        End If

                    Else
                        ' At the root, with no parent component, X is the stored value.
                        Return m_dblX
                    End If
                    ' Reached by combinations no branch returns for, such as an elliptical gear
                    ' mate whose child is not Elliptical. Nothing converts to 0.0 for a Double.
                    Return Nothing
                End If
            End If
        End Get
        Set(value As Double)
            ' For belt or chain mates, value is taken as the X offset from the parent, and it
            ' pairs with the current Y offset. Example: value 3 and dblYdelta 4 give center
            ' distance 5 and a mate angle of about 53.13°.
            If intMateType = MateType.Belt_or_Chain Then
                Dim sideA As Double = value
                Dim sideB As Double = Me.dblYdelta
                Dim deg As Single = 0
                ' Quadrant correction for Atan: a negative X adds 180 whatever the sign of Y, a
                ' positive X with a negative Y adds 360, and otherwise nothing is added. Example:
                ' X 3, Y −4 gives −53.13 + 360 = 306.87.
                If sideA < 0 And sideB >= 0 Then
                    deg = 180
                ElseIf sideA < 0 And sideB < 0 Then
                    deg = 180
                ElseIf sideA > 0 And sideB < 0 Then
                    deg = 360
                End If
                ' Only the center distance field that matches the child's component type is
                ' written. Other types still get a new mate angle below.
                If TypeOf objComponent Is Sprocket Then
                    dblCenterDistanceChain = Math.Sqrt(Math.Pow(value, 2) + Math.Pow(sideB, 2))
                ElseIf TypeOf objComponent Is BeltPulley Then
                    dblCenterDistanceVeeBelt = Math.Sqrt(Math.Pow(value, 2) + Math.Pow(sideB, 2))
                ElseIf TypeOf objComponent Is GearBelt Then
                    dblCenterDistanceGearBelt = Math.Sqrt(Math.Pow(value, 2) + Math.Pow(sideB, 2))
                ElseIf TypeOf objComponent Is Sprocket Then

                ElseIf TypeOf objComponent Is Sprocket Then

                End If
                If Not value = 0 Then
                    ' Atan only returns −90°..90°, so deg moves the result into 0..360. Example:
                    ' X=−3, Y=4 gives distance 5 and −53.13° + 180 = 126.87°. A zero X sets the
                    ' angle to 90 or 270 from the sign of Y (0 when Y is also zero) instead of dividing by it.
                    sngMateAngle = (Math.Atan(sideB / value) / (System.Math.PI / 180)) + deg
                ElseIf sideB > 0 Then
                    sngMateAngle = 90.0!
                ElseIf sideB < 0 Then
                    sngMateAngle = 270.0!
                Else
                    sngMateAngle = 0.0!
                End If
            ElseIf intMateType = MateType.Gear Then  'spur do not work backwards like this
                ' Gear mates keep the mate angle. Only a Spur updates its center distance, from
                ' the new X and the current Y offset from the parent.
                Dim sideA As Double = dblYdelta
                ' Under a gear mate, a non-Spur child ignores the value, and m_dblX is left
                ' untouched.
                If TypeOf objComponent Is Spur Then
                    dblCenterDistanceSpur = Math.Sqrt(Math.Pow(value, 2) + Math.Pow(sideA, 2))
                End If
            Else
                ' Shaft and other mates store value as given. The getter reads m_dblX only when
                ' locked, at the root or in its fallback branches, so under a Spur or Bevel parent
                ' the stored value is not what dblX returns.
                m_dblX = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' X relative to the parent, or the absolute X at the root. The getter evaluates dblX for both
    ''' this position and its parent, each of which recurses further up the chain. Example: parent X
    ''' 10 and own X 13 give 3.
    ''' </summary>
    <Browsable(False)> _
    Property dblXdelta() As Double
        Get
            Dim ap As AssyPosition = Me.objParentAssyPosition
            If Not ap Is Nothing Then
                Return dblX - ap.dblX
            Else
                Return dblX
            End If
        End Get
        Set(ByVal value As Double)
            ' The value passes straight to dblX, whose belt and gear branches already treat it as
            ' an offset from the parent.
            dblX = value
        End Set
    End Property
    ''' <summary>
    ''' Computed Y of this position, mirroring dblX with Sin where dblX uses Cos. It differs from
    ''' dblX in three places: a face parent gives Y 0, a worm parent offsets the child downward, and
    ''' a root rack adds its tooth offset.
    ''' </summary>
    <Browsable(False)> Public Property dblY() As Double
        Get
            If blnXYLocked Then
                Return m_dblY
            Else
                ' Same list of planetary roles as dblX, so these positions sit at the origin.
                If GearType = GearType.Ring_Gear_Driver Or GearType = GearType.Ring_Gear_Fixed Or GearType = GearType.Ring_Gear_Follower Or GearType = GearType.Planet_Carrier_Driver Or GearType = GearType.Sun_Driver Or GearType = GearType.Sun_Fixed Or GearType = GearType.Sun_Follower Or GearType = GearType.Planet_Carrier_Follower Then
                    Return 0.0#
                Else

                    If IsNothing(objComponent) Then Return 0.0#
                    Dim obj As Object = If(Me.objParentAssyPosition Is Nothing, Nothing, objParentAssyPosition.objComponent)
                    If Not IsNothing(obj) Then 'rotation
                        If TypeOf obj Is Spur Then
                            If intMateType = MateType.Gear Then
                                If obj.External_Internal_Rack = Spur.ExternalInternalRack.Rack And objComponent.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                                    Return 0.0#
                                ElseIf objComponent.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                                    ' This is the same slide as in dblX, turned to the Y axis. It
                                    ' adds offset times pitch times Cos of the mate angle.
                                    Return dblCenterDistanceActual * Math.Sin((sngMateAngle) * (System.Math.PI / 180)) + objParentAssyPosition.dblY + intRackTeethOffset * objComponent.dblCirclePitch * Math.Cos((sngMateAngle) * (System.Math.PI / 180))
                                ElseIf obj.External_Internal_Rack = Spur.ExternalInternalRack.Rack And objComponent.External_Internal_Rack = Spur.ExternalInternalRack.External Then
                                    ' A gear on a rack parent is placed by the rack's mate angle
                                    ' turned 180°, as in dblX, and subtracts the tooth offset here.
                                    ' This is the opposite sign to a rack on a gear parent.
                                    Return dblCenterDistanceActual * Math.Sin((objParentAssyPosition.sngMateAngle + 180) * (System.Math.PI / 180)) + objParentAssyPosition.dblY - intRackTeethOffset * objComponent.dblCirclePitch * Math.Cos((objParentAssyPosition.sngMateAngle) * (System.Math.PI / 180))
                                ElseIf obj.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                                    Return dblCenterDistanceActual * Math.Sin((objParentAssyPosition.sngMateAngle + 180) * (System.Math.PI / 180)) + objParentAssyPosition.dblY
                                ElseIf obj.External_Internal_Rack = Spur.ExternalInternalRack.Face Then 'face gear
                                    ' A face parent sets Y to 0, while dblX uses the pitch and
                                    ' face-width offset.
                                    Return 0.0#
                                Else '-face rack
                                    ' Same inch scaling as the matching dblX branch, with Sin in
                                    ' place of Cos.
                                    Dim db As Double = dblCenterDistanceActual * Math.Sin(sngMateAngle * (System.Math.PI / 180)) / (objComponent.inch) + (objParentAssyPosition.dblY / obj.inch)
                                    Return db * objComponent.inch
                                End If
                            ElseIf intMateType = MateType.Shaft Then 'shaft connect
                                Return objParentAssyPosition.dblY
                            Else
                                Return objParentAssyPosition.dblY
                            End If
                        ElseIf TypeOf obj Is Bevel Then
                            If intMateType = MateType.Shaft Then 'shaft connect
                                Return objParentAssyPosition.dblY
                            ElseIf intMateType = MateType.Gear Then
                                Return objParentAssyPosition.dblY
                            Else
                                Return m_dblY
                            End If
                        ElseIf TypeOf obj Is Sprocket Then
                            If intMateType = MateType.Belt_or_Chain Then
                                ' This is the Y half of the chain's polar placement; dblX holds
                                ' the Cos half.
                                Return dblCenterDistanceChain * Math.Sin(sngMateAngle * (System.Math.PI / 180)) + objParentAssyPosition.dblY
                            ElseIf intMateType = MateType.Shaft Then 'shaft connect
                                Return objParentAssyPosition.dblY
                            Else
                                Return m_dblY
                            End If
                        ElseIf TypeOf obj Is GearBelt Then
                            If intMateType = MateType.Belt_or_Chain Then 'GearBelt
                                Return dblCenterDistanceGearBelt * Math.Sin(sngMateAngle * (System.Math.PI / 180)) + objParentAssyPosition.dblY
                            ElseIf intMateType = MateType.Shaft Then 'shaft connect
                                Return objParentAssyPosition.dblY
                            Else
                                Return m_dblY
                            End If
                        ElseIf TypeOf obj Is BeltPulley Then 'is this possible
                            If intMateType = MateType.Belt_or_Chain Then
                                Return dblCenterDistanceVeeBelt * Math.Sin(sngMateAngle * (System.Math.PI / 180)) + objParentAssyPosition.dblY
                            ElseIf intMateType = MateType.Shaft Then 'shaft connect
                                Return objParentAssyPosition.dblY
                            Else
                                Return m_dblY
                            End If
                        ElseIf TypeOf objComponent Is SplineInternal Then
                            If intMateType = MateType.Shaft Then 'shaft connect
                                Return objParentAssyPosition.dblY
                            Else
                                Return m_dblY
                            End If
                        ElseIf TypeOf objComponent Is SplineExternal Then
                            If intMateType = MateType.Shaft Then 'shaft connect
                                Return objParentAssyPosition.dblY
                            Else
                                Return m_dblY
                            End If
                        ElseIf TypeOf obj Is WormGearSet Then
                            ' A worm parent with a Spur child sits below the worm by half the sum
                            ' of the worm's pitch diameter (multiplied by objGear.Inch over
                            ' objWormGear.Inch) and the gear's pitch diameter, less
                            ' dblAddendumModification. Example: worm 2, gear 10, both Inch 1,
                            ' modification 0, parent Y 0 gives −6.
                            Dim objWormGear As WormGearSet = obj
                            If TypeOf objComponent Is Spur Then
                                Dim objGear As Spur = objComponent
                                Return (objParentAssyPosition.dblY - ((objWormGear.dblWormPitchDiameter / objWormGear.Inch * objGear.Inch) + objGear.dblPitchDiameter) / 2) - objComponent.dblAddendumModification
                            Else
                                ' A child of a worm parent that is not a Spur takes the parent's
                                ' Y.
                                Return objParentAssyPosition.dblY
                            End If

                        ElseIf TypeOf obj Is CycloidalSet Then
                            Return objParentAssyPosition.dblY
                        ElseIf TypeOf obj Is Elliptical Then
                            Return objParentAssyPosition.dblY
                        End If

                    Else
                        ' At the root, a Spur rack's stored Y is shifted by its tooth offset.
                        ' Example: m_dblY 0, offset 2, circular pitch 3 gives 6.
                        If TypeOf objComponent Is Spur Then
                            If objComponent.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                                Return m_dblY + intRackTeethOffset * objComponent.dblCirclePitch
                            Else
                                Return m_dblY
                            End If
                        Else
                            Return m_dblY  'Ring Gear from Catalog
                        End If
                    End If
                    ' As in dblX, combinations with no matching branch return Nothing, which
                    ' becomes 0.0.
                    Return Nothing
                End If
            End If
        End Get
        Set(value As Double)
            If intMateType = MateType.Belt_or_Chain Then
                ' The X offset comes from the current position, and value is the new Y offset.
                ' Example: X offset −3 and value −4 give distance 5 and a mate angle of 53.13 +
                ' 180 = 233.13°.
                Dim sideA As Double = dblXdelta
                Dim sideB As Double = value
                Dim deg As Single = 0
                If sideA < 0 And sideB >= 0 Then
                    deg = 180
                ElseIf sideA < 0 And sideB < 0 Then
                    deg = 180
                ElseIf sideA > 0 And sideB < 0 Then
                    deg = 360
                End If
                ' As in the X setter, only the center distance for the child's component type
                ' changes.
                If TypeOf objComponent Is Sprocket Then
                    dblCenterDistanceChain = Math.Sqrt(Math.Pow(value, 2) + Math.Pow(sideA, 2))
                ElseIf TypeOf objComponent Is BeltPulley Then
                    dblCenterDistanceVeeBelt = Math.Sqrt(Math.Pow(value, 2) + Math.Pow(sideA, 2))
                ElseIf TypeOf objComponent Is GearBelt Then
                    dblCenterDistanceGearBelt = Math.Sqrt(Math.Pow(value, 2) + Math.Pow(sideA, 2))
                ElseIf TypeOf objComponent Is Sprocket Then

                ElseIf TypeOf objComponent Is Sprocket Then

                End If

                If Not sideA = 0 Then
                    ' The X offset is checked for zero, as the division is by it.
                    sngMateAngle = (Math.Atan(sideB / sideA) / (System.Math.PI / 180)) + deg
                ElseIf sideB > 0 Then
                    sngMateAngle = 90.0!
                ElseIf sideB < 0 Then
                    sngMateAngle = 270.0!
                Else
                    sngMateAngle = 0.0!
                End If
            ElseIf intMateType = MateType.Gear Then  'spur do not work backwards like this
                ' Uses the current X offset from the parent.
                Dim sideA As Double = dblXdelta
                ' Only a Spur child takes a new center distance. Other gear children ignore the
                ' value.
                If TypeOf objComponent Is Spur Then
                    dblCenterDistanceSpur = Math.Sqrt(Math.Pow(value, 2) + Math.Pow(sideA, 2))
                End If
            Else
                ' The stored value is returned only where the getter falls back to m_dblY.
                m_dblY = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Y relative to the parent, or the absolute Y at the root. Its setter forwards to dblY, which
    ''' treats belt and gear values as offsets.
    ''' </summary>
    <Browsable(False)> _
    Property dblYdelta() As Double
        Get
            Dim ap As AssyPosition = Me.objParentAssyPosition
            If Not ap Is Nothing Then
                Return dblY - ap.dblY
            Else
                Return dblY
            End If
        End Get
        Set(ByVal value As Double)
            dblY = value
        End Set
    End Property

    ''' <summary>
    ''' RPM taken from the parent chain. No component gives 0, and a root or a parent without a
    ''' component gives the stored m_dblRPM. Driven positions compute their speed from the parent's
    ''' dblRPM, which recurses upward.
    ''' </summary>
    <Browsable(False)>
    Public Property dblRPM() As Double
        Get
            If IsNothing(objComponent) Then Return 0
            Dim ap As AssyPosition = Me.objParentAssyPosition
            If IsNothing(ap) Then Return m_dblRPM
            Dim obj As Object = ap.objComponent
            If IsNothing(obj) Then Return m_dblRPM
            ' Spur and PlanetCarrier children share one path. Only a planet-carrier driver
            ' consults the assembly's planet mode.
            If TypeOf objComponent Is Spur Or TypeOf objComponent Is PlanetCarrier Then
                If GearType = GearType.Planet_Carrier_Driver Then
                    ' The mode comes from the shared Default1.objAssemblyGearTeq. Figures 7, 8 and
                    ' 11 divide the stored RPM by dblPlanetRatio. Example: 1200 with ratio 4 gives
                    ' 300.
                    Select Case Default1.objAssemblyGearTeq.PlanetMode
                        Case Options.PlanetMode.Figure_1
                            Return m_dblRPM
                        Case Options.PlanetMode.Figure_2
                            Return m_dblRPM
                        Case Options.PlanetMode.Figure_5
                            Return m_dblRPM
                        Case Options.PlanetMode.Figure_6
                            Return m_dblRPM
                        Case Options.PlanetMode.Figure_7
                            Dim apSun As Spur = Default1.objAssemblyGearTeq.apSun.objComponent
                            Dim dbl As Double = (m_dblRPM / Default1.objAssemblyGearTeq.dblPlanetRatio)
                            Return dbl
                        Case Options.PlanetMode.Figure_8
                            Dim dbl As Double = (m_dblRPM / Default1.objAssemblyGearTeq.dblPlanetRatio)
                            Return dbl
                        Case Options.PlanetMode.Figure_9
                            Return m_dblRPM
                        Case Options.PlanetMode.Figure_10
                            Try
                                ' Figure 10 derives speed from the sun position's computed RPM. If
                                ' this expression throws, the Catch swallows the exception and 0
                                ' is returned.
                                Return (Default1.objAssemblyGearTeq.apSun.dblRPM / Default1.objAssemblyGearTeq.dblPlanetRatio)
                            Catch
                            End Try
                            Return 0.0#

                        Case Options.PlanetMode.Figure_11
                            Dim dbl As Double = (m_dblRPM / Default1.objAssemblyGearTeq.dblPlanetRatio)
                            Return dbl
                        Case Options.PlanetMode.Figure_12
                            Return m_dblRPM
                        Case Options.PlanetMode.Figure_30
                            Return m_dblRPM
                        ' With no planet mode, the carrier driver follows the same rules as an
                        ' ordinary Spur.
                        Case Options.PlanetMode.None
                            If TypeOf obj Is Spur Then
                                If Mate_Type = MateType.Gear Then
                                    ' In Visual Basic, / on two integers gives a Double, so the
                                    ' ratio keeps its fraction. Example: a 20-tooth parent at 100
                                    ' RPM driving a 40-tooth child gives 0.5 × 100 = 50.
                                    Return (obj.intNumberOfTeeth / objComponent.intnumberofteeth) * ap.dblRPM
                                Else
                                    Return ap.dblRPM
                                End If
                            Else
                                Return m_dblRPM
                            End If

                    End Select
                Else

                    ' An ordinary Spur scales by the teeth ratio under a gear mate and takes the
                    ' parent's speed under any other mate. With a non-Spur parent it keeps the
                    ' stored RPM.
                    If TypeOf obj Is Spur Then
                        If Mate_Type = MateType.Gear Then
                            Return (obj.intNumberOfTeeth / objComponent.intnumberofteeth) * ap.dblRPM
                        Else
                            Return ap.dblRPM
                        End If
                    Else
                        Return m_dblRPM
                    End If
                End If
            ElseIf TypeOf objComponent Is Bevel Then
                ' A Bevel follows the same rules as a Spur, but only when its parent is also a
                ' Bevel.
                If TypeOf obj Is Bevel Then
                    If Mate_Type = MateType.Gear Then
                        Return (obj.intNumberOfTeeth / objComponent.intnumberofteeth) * ap.dblRPM
                    Else
                        Return ap.dblRPM
                    End If
                Else
                    Return m_dblRPM
                End If
            ElseIf TypeOf objComponent Is Sprocket Then
                ' A sprocket under a non-sprocket parent takes the parent's RPM, whereas a Spur or
                ' Bevel in that case keeps its stored value.
                If TypeOf obj Is Sprocket Then
                    If Mate_Type = MateType.Belt_or_Chain Then
                        ' Chain speed scales by the parent's teeth over the child's teeth.
                        ' Example: 15 teeth at 300 RPM driving 45 teeth gives 100.
                        Return (ap.dblRPM * obj.intNumberofTeeth) / objComponent.intNumberofTeeth
                    Else
                        Return ap.dblRPM
                    End If
                Else
                    Return ap.dblRPM
                End If
            ElseIf TypeOf objComponent Is GearBelt Then
                If TypeOf obj Is GearBelt Then
                    If Mate_Type = MateType.Belt_or_Chain Then
                        ' A gear belt uses the same teeth ratio as a chain.
                        Return (ap.dblRPM * obj.intNumberofTeeth) / objComponent.intNumberofTeeth
                    Else
                        Return ap.dblRPM
                    End If
                Else
                    Return ap.dblRPM
                End If
            ElseIf TypeOf objComponent Is BeltPulley Then
                If TypeOf obj Is BeltPulley Then
                    If Mate_Type = MateType.Belt_or_Chain Then
                        ' A vee belt uses pitch diameters in place of teeth counts. Example: pitch
                        ' diameter 4 at 1000 RPM driving pitch diameter 8 gives 500.
                        Return (ap.dblRPM * obj.dblPitchDiameter) / objComponent.dblPitchDiameter
                    Else
                        Return ap.dblRPM
                    End If
                Else
                    Return ap.dblRPM
                End If
            ElseIf TypeOf objComponent Is SplineInternal Then

                ' Splines always run at the parent's speed, whatever the mate type.
                Return ap.dblRPM
            ElseIf TypeOf objComponent Is SplineExternal Then
                Return ap.dblRPM
            ElseIf TypeOf objComponent Is WormGearSet Then
                ' A worm set keeps its stored speed even when it has a parent.
                Return m_dblRPM
            End If

            Return m_dblRPM
        End Get

        Set(value As Double)
            ' The setter only stores the value. Where the getter derives speed from the parent,
            ' setting it has no effect on what dblRPM returns.
            m_dblRPM = value
        End Set
    End Property

    ''' <summary>
    ''' Flag read by the dblX and dblY getters. The setters don't check it, so assigning X or Y
    ''' while locked still updates center distances and mate angles for belt and gear mates.
    ''' </summary>
    <Browsable(False)>
    Public Property blnXYLocked() As Boolean
        Get
            Return m_blnXYLocked
        End Get
        Set(ByVal value As Boolean)
            m_blnXYLocked = value
        End Set
    End Property

End Class
