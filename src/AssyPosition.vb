' Holds one assembly position: a named slot that ties a component, stored by name, to a mate
' position, and shows its placement, speed and gear settings in a property grid. Components and
' mates are kept as names and looked up through Formulas against the shared assembly collection
' each time they are read. Because of this, renames must go through Name_Position to keep mate
' links intact. Scalar settings are packed into the ten-slot int, double and boolean stream
' arrays, and each wrapper property owns a fixed slot. The hunting checks and the elliptical angle
' helper read gear data from the shared DefaultGTX objects, not from this position's component.
Imports System.ComponentModel

<Serializable()> <TypeConverter(GetType(OrderedPropertyGrid.PropertySorter))> _
Partial Public Class AssyPosition
    Private m_strComponentName As String
    Private m_strComponentPath As String
    Private m_strPositionName As String
    Private m_intMateType As MateType = MateType.None
    Private m_CBColor As Color = Color.Black
    Private m_dblRPM As Double = 60
    Private m_blnBackLashNormalDirection As Boolean = True
    Private m_blnFlipLineOfAction As Boolean = False
    Private m_blnCenterDistanceLocked As Boolean = False
    Private m_blnBelongsToPlanetSet As Boolean = False
    Private m_dblCenterDistanceSpur As Double
    Private m_dblCenterDistanceChain As Double
    Private m_dblCenterDistanceGearBelt As Double
    Private m_dblCenterDistanceVeeBelt As Double
    Private m_dblCenterDistanceLocked As Double
    Private m_dblCenterDistanceExtension As Double
    Private m_dblCoefficientOfFriction As Double
    Private m_dblSpurContactRatio As Double
    Private m_dblApproachLength As Double
    Private m_dblRecessLength As Double
    Private m_dblContactRatioFace As Double
    Private m_blnXYLocked As Boolean = False
    Private m_dblX As Double
    Private m_dblY As Double
    Private m_dblZ As Double
    Private m_dblSumofPitchAngles As Double = 90
    ''' <summary>
    ''' An empty string means no mate; Mating_Assembly_Position shows that case as None.
    ''' </summary>
    Private m_strMate As String = ""
    Private m_sngMateAngle As Single
    Private m_sngMateCompensateAngle As Single
    Private m_intGearType As Spur.GearType
    ''' <summary>
    ''' Each stream array has ten slots, indexes 0 to 9, that wrapper properties address by fixed
    ''' index. The int slots used here are 0 rack offset, 1 sizing method, 2 hob tip flag, 3 balance
    ''' and 4 bevel RPM. Double slot 1 holds pinion RPM. Giving one slot to two properties would
    ''' make them share storage.
    ''' </summary>
    Private m_intStream(9) As Integer
    Private m_dblStream(9) As Double
    Private m_blnStream(9) As Boolean
#Region "String Data"
    Private m_strStream0 As String ' Currently Unused - Reserved for Future
    Private m_strStream1 As String
    Private m_strStream2 As String
    Private m_strStream3 As String
    Private m_strStream4 As String
    Private m_strStream5 As String
    Private m_strStream6 As String
    Private m_strStream7 As String
    Private m_strStream8 As String
    Private m_strStream9 As String
#End Region
    ''' <summary>
    ''' Starts True so a newly built position counts as changed. Deserialization does not run field
    ''' initializers, so after a load these NonSerialized fields hold their type defaults (False or
    ''' Nothing) until something assigns them.
    ''' </summary>
    <NonSerialized()> Protected m_IsDirty As Boolean = True
    <NonSerialized()> Private m_blnUpdatingCenterDistance As Boolean
    <NonSerialized()> Private intFactorsp() As Short = {1}
    <NonSerialized()> Private intFactorsg() As Short = {1}
    <NonSerialized()> Private intCommons() As Short = {1}
    <NonSerialized()> Private intCommonsBevel() As Short = {1}

    ''' <summary>
    ''' Builds a name from the given prefix plus a number that no existing position uses. With an
    ''' empty collection the result is the prefix plus 1. Otherwise numbering starts at count + 1
    ''' and climbs until free: with three positions and prefix Stage it tries Stage4, then Stage5 if
    ''' Stage4 is taken.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        Dim strNewName As String = Name & "1"
        Dim i As Int16 = Default1.objAssemblyGearTeq.colAssyPositions.Count
        Dim blnStageName As Boolean = False
        ' make sure name is unique
        If Default1.objAssemblyGearTeq.colAssyPositions.Count > 0 Then
            While blnStageName = False
                i += 1
                strNewName = Name & i.ToString
                blnStageName = True
                ' Each candidate is checked against every position; any match clears the flag so
                ' the While loop tries the next number.
                For Each objAP As AssyPosition In Default1.objAssemblyGearTeq.colAssyPositions
                    If strNewName = objAP.strName Then
                        blnStageName = False
                        Exit For
                    End If
                Next objAP
            End While
        End If
        strName = strNewName
    End Sub

#Region "Spur Gear Fields"
    ''' <summary>
    ''' Kept in int slot 3; the enum is cast to and from Integer, so only its underlying value is
    ''' stored.
    ''' </summary>
    Public Property SpurBalance() As Balance
        Get
            Return CType(m_intStream(3), Balance)
        End Get
        Set(ByVal Value As Balance)
            m_intStream(3) = CType(Value, Integer)
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid; the setters below raise it when a mate, component or RPM value
    ''' actually changes.
    ''' </summary>
    <Browsable(False)> _
    Public Property IsDirty() As Boolean
        Get
            Return m_IsDirty
        End Get
        Set(ByVal value As Boolean)
            m_IsDirty = value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property IsSpurHunting() As Boolean
        Get
            Dim intBiggerNumberOfteeth As Short
            Dim intSmallerNumberOfteeth As Short
            Dim intNumberOfTeeth As Short
            Dim intNumberOfTeeth2 As Short
            Dim intA As Short
            intNumberOfTeeth = DefaultGTX.objSpurGear1.intNumberOfTeeth
            intNumberOfTeeth2 = DefaultGTX.objSpurGear2.intNumberOfTeeth
            If intNumberOfTeeth > intNumberOfTeeth2 Then
                intBiggerNumberOfteeth = intNumberOfTeeth
                intSmallerNumberOfteeth = intNumberOfTeeth2
            Else
                intBiggerNumberOfteeth = intNumberOfTeeth2
                intSmallerNumberOfteeth = intNumberOfTeeth
            End If
            Dim intCounter As Integer
            Dim r As Int16
            ' On Short values Euclid ends long before 100 steps; the closing False only covers the
            ' loop bound.
            For intCounter = 1 To 100
                ' The remainder comes from floating division: the fractional part of bigger /
                ' smaller times smaller, rounded by CShort. For 31 and 20 the first remainder is
                ' 0.55 × 20 = 11. Then 20 and 11 give 9, 11 and 9 give 2, and 9 and 2 give 1, so
                ' the result is True. A smaller count of zero makes the quotient infinite, and
                ' CShort then throws.
                r = CShort(Fix(intBiggerNumberOfteeth / intSmallerNumberOfteeth))
                intA = CShort((intBiggerNumberOfteeth / intSmallerNumberOfteeth - r) * intSmallerNumberOfteeth)
                ' A zero remainder means the smaller count divides the bigger one, so they share a
                ' factor. Equal counts, or 30 and 20 after one step, end here with False.
                If intA = 0 Then
                    Return False
                ElseIf intA = 1 Then
                    Return True
                Else
                    intBiggerNumberOfteeth = intSmallerNumberOfteeth
                    intSmallerNumberOfteeth = intA
                End If
            Next intCounter
            Return False
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property IsBevelHunting() As Boolean
        Get
            Dim intBiggerNumberOfteeth As Short
            Dim intSmallerNumberOfteeth As Short
            Dim intA As Short
            Dim intNumberOfTeeth1 As Short
            Dim intNumberOfTeeth2 As Short
            Dim intCounter As Integer
            Dim r As Int16
            intNumberOfTeeth1 = DefaultGTX.objBevel01.intNumberOfTeeth
            intNumberOfTeeth2 = DefaultGTX.objBevel02.intNumberOfTeeth
            If intNumberOfTeeth1 > intNumberOfTeeth2 Then
                intBiggerNumberOfteeth = intNumberOfTeeth1
                intSmallerNumberOfteeth = intNumberOfTeeth2
            Else
                intBiggerNumberOfteeth = intNumberOfTeeth2
                intSmallerNumberOfteeth = intNumberOfTeeth1
            End If
            For intCounter = 1 To 100
                r = CShort(Fix(intBiggerNumberOfteeth / intSmallerNumberOfteeth))
                intA = CShort((intBiggerNumberOfteeth / intSmallerNumberOfteeth - r) * intSmallerNumberOfteeth)
                If intA = 0 Then
                    Return False
                ElseIf intA = 1 Then
                    Return True
                Else
                    intBiggerNumberOfteeth = intSmallerNumberOfteeth
                    intSmallerNumberOfteeth = intA
                End If
            Next intCounter
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Raw sizing-method code in int slot 1, hidden from the grid and shown as a flag through
    ''' AlternativeSpurSizingMethod.
    ''' </summary>
    <Browsable(False)> _
    Public Property intSpurSizingMethod() As Short
        Get
            Return CShort(m_intStream(1))
        End Get
        Set(ByVal Value As Short)
            m_intStream(1) = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Property AlternativeSpurSizingMethod() As Boolean
        Get
            ' Only the code 1 reads as True; 0 or any other stored value reads False, and the
            ' setter writes only 0 or 1.
            If intSpurSizingMethod = 1 Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                intSpurSizingMethod = 1
            Else
                intSpurSizingMethod = 0
            End If
        End Set
    End Property

    <Browsable(False)> _
    Public Property intUseHobTipAsMinRadius() As Short
        Get
            Return CShort(m_intStream(2))
        End Get
        Set(ByVal Value As Short)
            m_intStream(2) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same 0/1 mapping as AlternativeSpurSizingMethod, applied to int slot 2.
    ''' </summary>
    <Browsable(False)> _
    Public Property UseHobTipAsMinRadius() As Boolean
        Get
            If intUseHobTipAsMinRadius = 1 Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                intUseHobTipAsMinRadius = 1
            Else
                intUseHobTipAsMinRadius = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Int slot 0; Rack_Teeth_Offset is the grid-visible alias that reads and writes the same slot.
    ''' </summary>
    <Browsable(False)> _
    Public Property intRackTeethOffset() As Short
        Get
            Return CShort(m_intStream(0))
        End Get
        Set(ByVal Value As Short)
            m_intStream(0) = Value
        End Set
    End Property

    <Category("Spur"), _
    OrderedPropertyGrid.PropertyOrder(210), _
    Description("Allows the repositioning of the rack.")> _
    Public Property Rack_Teeth_Offset() As Short
        Get
            Return intRackTeethOffset
        End Get
        Set(ByVal Value As Short)
            intRackTeethOffset = Value
        End Set
    End Property
#End Region

#Region "Elliptical Gears"

    ''' <summary>
    ''' Maps an angle in radians on the shared DefaultGTX elliptical gear to its mate angle, using
    ''' that gear's A and B values and lobe count. Each result is ArcCos-derived intBig plus or
    ''' minus a fixed radian offset: 2π for one lobe, π divided by the lobe count otherwise.
    ''' </summary>
    <Browsable(False)> _
    Private Function GetMateEllipticalAngle_deg(ByVal sAngle_rad As Single) As Single
        Dim sB04big As Double
        Dim dbla As Double
        Dim dblb As Double
        dbla = DefaultGTX.objEllipticalGear.dblA
        dblb = DefaultGTX.objEllipticalGear.dblB
        ' Equal A and B would make the later division by A − B zero, so that case returns the
        ' angle shifted by a quarter turn.
        If dbla - dblb = 0 Then
            Return CSng(sAngle_rad - (Math.PI / 2))
        End If
        ' Folds the angle into the open range −2π to 2π by whole turns. An angle of exactly 2π
        ' becomes 0 and then takes the non-positive branch.
        While sAngle_rad >= 2 * Math.PI
            sAngle_rad = CSng(sAngle_rad - 2 * Math.PI)
        End While
        While sAngle_rad <= -2 * Math.PI
            sAngle_rad = CSng(sAngle_rad + 2 * Math.PI)
        End While
        ' One lobe uses cos θ and the full ArcCos. Other lobe counts use cos 2θ and halve the
        ' ArcCos.
        If DefaultGTX.objEllipticalGear.intLobes = 1 Then
            ' Example with A = 2, B = 1 and θ = 1 rad: cos θ ≈ 0.5403, so sB04big = 4 / 2.4597 ≈
            ' 1.6262, ex ≈ 1.3738 and rs1 = (4 / 1.3738 − 3) / 1 ≈ −0.088.
            sB04big = 2 * dbla * dblb / (dbla + dblb - (dbla - dblb) * Math.Cos(1 * sAngle_rad))
            Dim ex As Double = dbla + dblb - sB04big
            Dim rs1 As Double = (2 * dbla * dblb / ex - dbla - dblb) / (dbla - dblb)
            ' rs1 is capped at 1 so the value passed to ArcCos never exceeds 1; no lower cap is
            ' applied.
            If rs1 > 1 Then rs1 = 1
            Dim intBig As Double = (Formulas.ArcCos(rs1) / 1)
            ' For positive angles every test above π gives −intBig + 2π and every other gives
            ' intBig + 2π, so only the comparison with π changes the result. θ = 1 rad from the
            ' example takes the final Else.
            If sAngle_rad > 0 Then
                ' The 180 * (k) / 180 * π thresholds are multiples of π/4: 7π/4 = 5.4978, 3π/2 =
                ' 4.7124, 5π/4 = 3.9270, 3π/4 = 2.3562, π/2 = 1.5708 and π/4 = 0.7854. The first
                ' threshold exceeded picks the result, so the tests must stay in descending order.
                If sAngle_rad > (180 * (7 / 4) / 180 * Math.PI) Then
                    Return CSng(-intBig + 2 * Math.PI)
                ElseIf sAngle_rad > (180 * (3 / 2) / 180 * Math.PI) Then
                    Return CSng(-intBig + 2 * Math.PI)
                ElseIf sAngle_rad > (180 * (5 / 4) / 180 * Math.PI) Then
                    Return CSng(-intBig + 2 * Math.PI)
                ElseIf sAngle_rad > Math.PI Then
                    Return CSng(-intBig + 2 * Math.PI)
                ElseIf sAngle_rad > (180 * (3 / 4) / 180 * Math.PI) Then
                    Return CSng(intBig + 2 * Math.PI)
                ElseIf sAngle_rad > (180 * (1 / 2) / 180 * Math.PI) Then
                    Return CSng(intBig + 2 * Math.PI)
                Else
                    Return CSng(intBig + 2 * Math.PI)
                End If
            Else
                ' Negative angles are compared by magnitude. Beyond π the result is intBig − 2π,
                ' and between 3π/4 and π it is −intBig − 2π. Between π/4 and 3π/4 it is −intBig +
                ' 2π, and at or below π/4 it is −intBig − 2π.
                If -sAngle_rad > (180 * (7 / 4) / 180 * Math.PI) Then
                    Return CSng(intBig - 2 * Math.PI)
                ElseIf -sAngle_rad > (180 * (3 / 2) / 180 * Math.PI) Then
                    Return CSng(intBig - 2 * Math.PI)
                ElseIf -sAngle_rad > (180 * (5 / 4) / 180 * Math.PI) Then
                    Return CSng(intBig - 2 * Math.PI)
                ElseIf -sAngle_rad > (180 * (1) / 180 * Math.PI) Then
                    Return CSng(intBig - 2 * Math.PI)
                ElseIf -sAngle_rad > (180 * (3 / 4) / 180 * Math.PI) Then
                    Return CSng(-intBig - 2 * Math.PI)
                ElseIf -sAngle_rad > (180 * (1 / 2) / 180 * Math.PI) Then
                    Return CSng(-intBig + 2 * Math.PI)
                ElseIf -sAngle_rad > (180 * (1 / 4) / 180 * Math.PI) Then
                    Return CSng(-intBig + 2 * Math.PI)
                Else
                    Return CSng(-intBig - 2 * Math.PI)
                End If
            End If
        Else
            ' Multi-lobe case; the cosine of 2θ repeats every half turn of θ, so the band pattern
            ' below repeats with it.
            sB04big = 2 * dbla * dblb / (dbla + dblb - (dbla - dblb) * Math.Cos(2 * sAngle_rad))
            Dim ex As Double = dbla + dblb - sB04big
            Dim rs1 As Double = (2 * dbla * dblb / ex - dbla - dblb) / (dbla - dblb)
            If rs1 > 1 Then rs1 = 1
            Dim intBig As Double = (Formulas.ArcCos(rs1) / 2)
            ' Each band adds or subtracts intBig and π over the lobe count, which is π/2 for two
            ' lobes. Unlike the one-lobe case, the sign of intBig flips between several bands, so
            ' the first threshold passed decides and the descending order of the tests must be
            ' kept.
            If sAngle_rad > 0 Then
                If sAngle_rad > (180 * (7 / 4) / 180 * Math.PI) Then
                    Return CSng(-intBig + Math.PI / DefaultGTX.objEllipticalGear.intLobes)
                ElseIf sAngle_rad > (180 * (3 / 2) / 180 * Math.PI) Then
                    Return CSng(-intBig + Math.PI / DefaultGTX.objEllipticalGear.intLobes)
                ElseIf sAngle_rad > (180 * (5 / 4) / 180 * Math.PI) Then
                    Return CSng(intBig + Math.PI / DefaultGTX.objEllipticalGear.intLobes)
                ElseIf sAngle_rad > Math.PI Then
                    Return CSng(intBig + Math.PI / DefaultGTX.objEllipticalGear.intLobes)
                ElseIf sAngle_rad > (180 * (3 / 4) / 180 * Math.PI) Then
                    Return CSng(-intBig + Math.PI / DefaultGTX.objEllipticalGear.intLobes)
                ElseIf sAngle_rad > (180 * (1 / 2) / 180 * Math.PI) Then
                    Return CSng(-intBig - Math.PI / DefaultGTX.objEllipticalGear.intLobes)
                Else
                    Return CSng(intBig + Math.PI / DefaultGTX.objEllipticalGear.intLobes)
                End If
            Else
                If -sAngle_rad > (180 * (7 / 4) / 180 * Math.PI) Then
                    Return CSng(intBig + Math.PI / DefaultGTX.objEllipticalGear.intLobes)
                ElseIf -sAngle_rad > (180 * (3 / 2) / 180 * Math.PI) Then
                    Return CSng(intBig + Math.PI / DefaultGTX.objEllipticalGear.intLobes)
                ElseIf -sAngle_rad > (180 * (5 / 4) / 180 * Math.PI) Then
                    Return CSng(-intBig + Math.PI / DefaultGTX.objEllipticalGear.intLobes)
                ElseIf -sAngle_rad > Math.PI Then
                    Return CSng(-intBig + Math.PI / DefaultGTX.objEllipticalGear.intLobes)
                ElseIf -sAngle_rad > (180 * (3 / 4) / 180 * Math.PI) Then
                    Return CSng(intBig + Math.PI / DefaultGTX.objEllipticalGear.intLobes)
                ElseIf -sAngle_rad > (180 * (1 / 2) / 180 * Math.PI) Then
                    Return CSng(intBig - Math.PI / DefaultGTX.objEllipticalGear.intLobes)
                ElseIf -sAngle_rad > (180 * (1 / 4) / 180 * Math.PI) Then
                    Return CSng(-intBig - Math.PI / DefaultGTX.objEllipticalGear.intLobes)
                Else
                    Return CSng(-intBig + Math.PI / DefaultGTX.objEllipticalGear.intLobes)
                End If
            End If
        End If
    End Function
#End Region

#Region "Position Info"
    <TypeConverter(GetType(PositionList)), _
        Category("a Mating Component"), _
        OrderedPropertyGrid.PropertyOrder(100), _
        Description("Sets the mate assembly position for this component.")> _
    Public Property Mating_Assembly_Position() As String
        Get
            ' An empty mate shows as None in the grid.
            If m_strMate = "" Then
                Return "None"
            Else
                Return m_strMate
            End If
        End Get
        Set(ByVal Value As String)
            ' Walks from the chosen position up through objParentAssyPosition, a fixed number of
            ' levels deep. Meeting a position whose strMate already names this one leaves blnValid
            ' False, and the change is dropped. Running out of parents marks the choice valid.
            Dim strOriginalName As String
            strOriginalName = strName
            Dim blnValid As Boolean = False
            ' A name with no matching position, such as None, yields Nothing here and is accepted
            ' and stored as given.
            Dim objAP As AssyPosition = Formulas.GetAPbyName(Value)
            If objAP IsNot Nothing Then
                If objAP.strMate <> strName Then
                    objAP = objAP.objParentAssyPosition
                    If objAP IsNot Nothing Then
                        If objAP.strMate <> strName Then
                            objAP = objAP.objParentAssyPosition
                            If objAP IsNot Nothing Then
                                If objAP.strMate <> strName Then
                                    objAP = objAP.objParentAssyPosition
                                    If objAP IsNot Nothing Then
                                        If objAP.strMate <> strName Then
                                            objAP = objAP.objParentAssyPosition
                                            If objAP IsNot Nothing Then
                                                If objAP.strMate <> strName Then
                                                    objAP = objAP.objParentAssyPosition
                                                    If objAP IsNot Nothing Then
                                                        If objAP.strMate <> strName Then
                                                            objAP = objAP.objParentAssyPosition
                                                            If objAP IsNot Nothing Then
                                                                If objAP.strMate <> strName Then
                                                                    objAP = objAP.objParentAssyPosition
                                                                    If objAP IsNot Nothing Then
                                                                        If objAP.strMate <> strName Then
                                                                            objAP = objAP.objParentAssyPosition
                                                                            If objAP IsNot Nothing Then
                                                                                blnValid = False
                                                                            Else
                                                                                blnValid = True
                                                                            End If
                                                                        End If
                                                                        blnValid = True
                                                                    End If
                                                                End If
                                                            Else
                                                                blnValid = True
                                                            End If
                                                        End If
                                                    Else
                                                        blnValid = True
                                                    End If
                                                End If
                                            Else
                                                blnValid = True
                                            End If
                                        End If
                                    Else
                                        blnValid = True
                                    End If
                                End If
                            Else
                                blnValid = True
                            End If
                        End If
                    Else
                        blnValid = True
                    End If
                End If
            Else
                blnValid = True
            End If
            If blnValid Then
                ' Choosing this position's own name is ignored. IsDirty is raised only when a mate
                ' is actually stored.
                If Value <> strName Then
                    m_strMate = Value
                    IsDirty = True
                End If
            End If
        End Set
    End Property

    <TypeConverter(GetType(ComponentList)), Category("a General - ASSEMBLY POSITION"), _
      Description("Specifies the component for this assembly position.")> _
    Public Property Component_at_this_location() As String
        Get
            Return strComponentName
        End Get
        Set(ByVal Value As String)
            ' The <add new component> list entry is matched without regard to case and leaves the
            ' component unchanged. Only a different name is stored and marks the position dirty.
            If UCase(Value) = UCase("<add new component>") Then
            ElseIf strComponentName <> Value Then
                strComponentName = Value
                IsDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' A plain get/set flag over a NonSerialized field, so its value is not part of saved data.
    ''' </summary>
    <Browsable(False)> _
    Public Property blnUpdatingCenterDistance() As Boolean
        Get
            Return m_blnUpdatingCenterDistance
        End Get
        Set(ByVal Value As Boolean)
            m_blnUpdatingCenterDistance = Value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property LengthUnits() As String
        Get
            ' Falls back to in when no component resolves, so the coordinate formats still have
            ' unit text on an empty position.
            If objComponent IsNot Nothing Then
                Return objComponent.LengthUnits
            Else
                Return "in"
            End If
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property strDecimals() As String
        Get
            ' This four-decimal fallback is used as a Format pattern by the coordinate and ratio
            ' properties.
            If objComponent IsNot Nothing Then
                Return objComponent.strDecimals
            Else
                Return "0.0000"
            End If
        End Get
    End Property

    <Browsable(False)> _
    Public Property strComponentName() As String
        Get
            Return m_strComponentName
        End Get
        Set(ByVal Value As String)
            m_strComponentName = Value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property objComponent() As Object
        Get
            ' Looked up by name on every read rather than cached, so the result follows whatever
            ' component currently holds that name. The result is late-bound Object, and callers
            ' read its members by name.
            Return Formulas.GetComponentByName(strComponentName)
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property objComponentParent() As Object
        Get
            ' Follows strMate to the mate position and returns that position's component. An empty
            ' mate or one that names no position gives Nothing.
            If strMate <> "" Then
                Dim aP As AssyPosition = Formulas.GetAPbyName(strMate)
                If aP IsNot Nothing Then
                    Return Formulas.GetComponentByName(aP.strComponentName)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property

    <Browsable(False)> _
    Public Property strComponentPath() As String
        Get
            Return m_strComponentPath
        End Get
        Set(ByVal Value As String)
            m_strComponentPath = Value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property strComponentShortName() As String
        Get
            ' Reads strName late-bound from the resolved component; an unresolved component gives
            ' an empty string.
            Dim tempcomp As Object = objComponent
            If tempcomp IsNot Nothing Then
                Return tempcomp.strName
            Else : Return ""
            End If
        End Get
    End Property

    <Category("a General - ASSEMBLY POSITION"), _
    Description("Sets the name of this assembly position.")> _
    Public Property Name_Position() As String
        Get
            Return strName
        End Get
        Set(ByVal Value As String)
            ' A name already used by any position, including this one's current name, makes the
            ' setter exit with no change and no error.
            For Each objAP As AssyPosition In Default1.objAssemblyGearTeq.colAssyPositions
                If objAP.strName = Value Then
                    Exit Property
                End If
            Next objAP
            ' set all mattee
            For Each objAP As AssyPosition In Default1.objAssemblyGearTeq.colAssyPositions
                If objAP.strMate = strName Then objAP.strMate = Value
            Next objAP
            strName = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain storage for the name; unlike Name_Position it neither checks uniqueness nor updates
    ''' mates.
    ''' </summary>
    <Browsable(False)> _
    Public Property strName() As String
        Get
            Return m_strPositionName
        End Get
        Set(ByVal Value As String)
            m_strPositionName = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the parent position when there is one. Otherwise, for a spline component, it looks
    ''' for a position holding the opposite spline kind whose parent's component has this
    ''' component's name. It returns the first such position in collection order, or Nothing.
    ''' </summary>
    Public Function GetMySplineMateAP() As AssyPosition

        Dim apM As AssyPosition = objParentAssyPosition
        If apM IsNot Nothing Then Return apM
        If TypeOf objComponent Is SplineExternal Then
            For Each objAP As AssyPosition In Default1.objAssemblyGearTeq.colAssyPositions
                If TypeOf objAP.objComponent Is SplineInternal Then
                    ' Matching is by component name, not by position, so two positions holding the
                    ' same component both match the same partner.
                    If objAP.objParentAssyPosition IsNot Nothing AndAlso objAP.objParentAssyPosition.objComponent.strName = objComponent.strName Then
                        Return objAP
                    End If
                End If
            Next objAP
        ElseIf TypeOf objComponent Is SplineInternal Then
            For Each objAP As AssyPosition In Default1.objAssemblyGearTeq.colAssyPositions
                If TypeOf objAP.objComponent Is SplineExternal Then
                    If objAP.objParentAssyPosition IsNot Nothing AndAlso objAP.objParentAssyPosition.objComponent.strName = objComponent.strName Then
                        Return objAP
                    End If
                End If
            Next objAP
        End If
        Return Nothing
    End Function

    <Category("a Mating Component"), _
    OrderedPropertyGrid.PropertyOrder(110), _
    Description("")> _
    Public ReadOnly Property Gear_Ratio() As String
        Get
            ' The 1: text sits before the decimals pattern, so a ratio of 2 with 0.0000 decimals
            ' shows as 1:2.0000.
            Return Format(sngGearRatio, "1:" & strDecimals)
        End Get
    End Property
    <Browsable(False)> _
    Public ReadOnly Property sngGearRatio() As Single
        Get
            If Default1.objAssemblyGearTeq.PlanetMode > 0 Then Return 0 ' Planet gear ratio does not make sense.
            Dim cmatComponent As Object
            Dim matcomp As Object
            cmatComponent = objComponent
            ' A missing component gives 0, but a missing parent or parent component gives 1.
            If cmatComponent Is Nothing Then Return 0
            Dim ap As AssyPosition
            ap = objParentAssyPosition
            If ap Is Nothing Then Return 1
            matcomp = ap.objComponent
            If matcomp Is Nothing Then Return 1
            If TypeOf cmatComponent Is BeltPulley And TypeOf matcomp Is BeltPulley Then
                Return cmatComponent.dblPitchDiameter / matcomp.dblPitchDiameter
            ElseIf TypeOf cmatComponent Is BeltPulley Or TypeOf matcomp Is BeltPulley Then
                Return 1
            Else
                Return cmatComponent.intNumberOfTeeth / matcomp.intNumberOfTeeth
            End If
        End Get
    End Property
    <Category("a Mating Component"), _
    OrderedPropertyGrid.PropertyOrder(104), _
    Description("X Distance is the distance between the current component and it’s parent component on the X axis.")> _
    Public Property X_Delta() As String
        Get
            ' The unit text is appended to the decimals pattern, so 1.5 with 0.0000 and in shows
            ' as 1.5000in.
            Return Format(dblXdelta, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnGood As Boolean
            ' Text that fails to parse leaves blnGood False and the stored delta untouched.
            Default1.ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnGood)
            If blnGood Then dblXdelta = dblTemp
        End Set
    End Property

    <Category("a Mating Component"), _
    OrderedPropertyGrid.PropertyOrder(105), _
    Description("Y Distance is the distance between the current component and it’s parent component on the Y axis.")> _
    Public Property Y_Delta() As String
        Get
            Return Format(dblYdelta, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnGood As Boolean
            ' Same parse-then-commit rule as X_Delta, writing the Y delta.
            Default1.ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnGood)
            If blnGood Then dblYdelta = dblTemp
        End Set
    End Property

    <Category("a Mating Component"), _
    OrderedPropertyGrid.PropertyOrder(106), _
    Description("Z Distance is the distance between the current component and it’s parent component on the Z axis.")> _
    Public Property Z_Delta() As String
        Get
            Return Format(dblZdelta, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnGood As Boolean
            Default1.ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnGood)
            If blnGood Then dblZdelta = dblTemp
        End Set
    End Property

    ''' <summary>
    ''' Read-only absolute coordinates come from dblX, dblY and dblZ and use the same
    ''' decimals-plus-units pattern as the deltas.
    ''' </summary>
    <Category("a Mating Component"), _
    OrderedPropertyGrid.PropertyOrder(107), _
    Description("X Absolute is the X distance from the assembly origin.")> _
    Public ReadOnly Property X_Absolute() As String
        Get
            Return Format(dblX, strDecimals & LengthUnits)
        End Get
    End Property
    <Category("a Mating Component"), _
    OrderedPropertyGrid.PropertyOrder(108), _
    Description("Y Absolute is the Y distance from the assembly origin.")> _
    Public ReadOnly Property Y_Absolute() As String
        Get
            Return Format(dblY, strDecimals & LengthUnits)
        End Get
    End Property
    <Category("a Mating Component"), _
    OrderedPropertyGrid.PropertyOrder(109), _
    Description("Z Absolute is the Z distance from the assembly origin.")> _
    Public ReadOnly Property Z_Absolute() As String
        Get
            Return Format(dblZ, strDecimals & LengthUnits)
        End Get
    End Property

    <Category("a Mating Component"), OrderedPropertyGrid.PropertyOrder(103), _
    Description("RPM is the revolutions per minute of the current component.")> _
    Public Property RPM() As String
        Get
            ' Shown to one decimal place with no unit text.
            Return Format(dblRPM, "0.0")
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnGood As Boolean
            Default1.ExtractSimpleValue(Value, dblTemp, 5, blnGood)
            If blnGood Then
                ' Compared before assigning, so only a real change raises IsDirty; a failed parse
                ' changes nothing.
                If dblRPM <> dblTemp Then IsDirty = True
                dblRPM = dblTemp
            End If
        End Set
    End Property
    ''' <summary>
    ''' Text wrapper over double slot 1, with the same parse and dirty rules as RPM.
    ''' </summary>
    Public Property RPM_Pinion() As String
        Get
            Return Format(dblRPMpinion, "0.0")
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnGood As Boolean
            Default1.ExtractSimpleValue(Value, dblTemp, 5, blnGood)
            If blnGood Then
                If dblRPMpinion <> dblTemp Then IsDirty = True
                dblRPMpinion = dblTemp
            End If
        End Set
    End Property
    ''' <summary>
    ''' Text wrapper for the bevel speed, with the same parse and dirty rules as RPM.
    ''' </summary>
    Public Property RPM_Bevel01() As String
        Get
            Return Format(dblRPMBevel01, "0.0")
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnGood As Boolean
            Default1.ExtractSimpleValue(Value, dblTemp, 5, blnGood)
            If blnGood Then
                If dblRPMBevel01 <> dblTemp Then IsDirty = True
                dblRPMBevel01 = dblTemp
            End If
        End Set
    End Property

    <Browsable(False)> _
    Public Property dblRPMpinion() As Double
        Get
            Return m_dblStream(1)
        End Get
        Set(ByVal Value As Double)
            m_dblStream(1) = Value
        End Set
    End Property
    ''' <summary>
    ''' Kept in int slot 4, so the setter passes the value through CInt and the getter widens it
    ''' back to Double.
    ''' </summary>
    <Browsable(False)> _
    Public Property dblRPMBevel01() As Double
        Get
            Return m_intStream(4)
        End Get
        Set(ByVal Value As Double)
            m_intStream(4) = CInt(Value)
        End Set
    End Property
#End Region

End Class
