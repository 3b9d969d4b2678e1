''' <summary>
''' Keeps the tooth counts, planet count and figure number of a planetary gear set, and derives a
''' ratio string, planet angle positions and the gear assembly from them. The figure, compared with
''' Options.PlanetMode values, chooses the formula in SetRatio, the angle rule in RepeatAngles and
''' SetRepeatAngles, and which members SetUpPlanetary loads. The ValueChanged handlers keep the
''' teeth consistent by recomputing whichever member's radio button is checked from the others, then
''' rework the angles. SetUpPlanetary reads the shared objPlanetarySetup, refills colGears and the
''' assembly positions, and passes the assembly to the gear mode combo before the form is refreshed.
''' </summary>
Public Class PlanetarySetup

#Region "Private Variables"

    'Planetary Properties
    Private m_intFigure As Short = 5
    ''' <summary>
    ''' Tooth counts of the members, which SetUpPlanetary copies into the spur gears. The defaults
    ''' meet the relation the Figure 5 to 8 handlers keep, Ring = RingPlus + Sun + Planet1 +
    ''' Planet2, since 0 + 26 + 31 + 17 = 74.
    ''' </summary>
    Private m_sngSun As Single = 26
    Private m_sngPlanet1 As Single = 31
    Private m_sngPlanet2 As Single = 17
    Private m_sngRing As Single = 74
    ''' <summary>
    ''' Offset in the tooth relations: it is added to the other members when the ring is recomputed,
    ''' and subtracted from the ring when another member is recomputed. At zero the plain tooth sum
    ''' holds.
    ''' </summary>
    Private m_sngRingPlus As Single = 0
    ''' <summary>
    ''' Planet count. Both angle routines use it as the loop count and as the divisor of 360 for
    ''' even spacing.
    ''' </summary>
    Private m_intNumberPlanets As Short = 3
    Private m_blnSun As Boolean
    Private m_blnPlanet1 As Boolean
    Private m_blnPlanet2 As Boolean
    Private m_blnRing As Boolean = True
#End Region

    ''' <summary>
    ''' Worked out from the current teeth and figure on each read, so it follows every tooth change
    ''' without being stored.
    ''' </summary>
    Public ReadOnly Property Ratio As String
        Get
            Return SetRatio(Me.intFigure)
        End Get
    End Property

    ''' <summary>
    ''' Picks the formula by comparing intFig with each figure's enum value, since GetHashCode of an
    ''' enum gives its underlying number. A zero divisor, or a figure not listed, leaves sngRatio at
    ''' 0, so the result reads "1:0.000". With the default teeth, Figure_1 gives 1 + 26/31 = 1.8387,
    ''' returned as "1:1.839".
    ''' </summary>
    Private Function SetRatio(intFig As Short) As String
        Dim sngRatio As Single
        If intFig = Options.PlanetMode.Figure_1.GetHashCode Then
            If sngSun <> 0 And sngPlanet1 <> 0 Then
                sngRatio = 1 + sngSun / sngPlanet1
            End If
        ElseIf intFig = Options.PlanetMode.Figure_2.GetHashCode Then
            If sngRing <> 0 And sngPlanet1 <> 0 Then
                ' This figure can give a negative ratio: with the defaults, 1 - 74/31 = -1.387,
                ' returned as "1:-1.387".
                sngRatio = 1 - sngRing / sngPlanet1
            End If
        ElseIf intFig = Options.PlanetMode.Figure_5.GetHashCode Then
            ' Figures 5 to 8 test the product of two counts, so a zero in either one stops the
            ' division. With the defaults, Figure 5 gives 1 + 74*31/(17*26) = 1 + 2294/442 =
            ' 6.190.
            If sngPlanet2 * sngSun <> 0 Then
                sngRatio = 1 + sngRing * sngPlanet1 / (sngPlanet2 * sngSun)
            End If
        ElseIf intFig = Options.PlanetMode.Figure_6.GetHashCode Then
            If sngPlanet1 * sngRing <> 0 Then
                sngRatio = 1 + sngPlanet2 * sngSun / (sngPlanet1 * sngRing)
            End If
        ElseIf intFig = Options.PlanetMode.Figure_7.GetHashCode Then
            If sngPlanet2 * sngSun <> 0 Then
                sngRatio = 1 + sngPlanet1 * sngRing / (sngPlanet2 * sngSun)
            End If
        ElseIf intFig = Options.PlanetMode.Figure_8.GetHashCode Then
            If sngPlanet2 * sngRing <> 0 Then
                sngRatio = 1 + sngPlanet1 * sngSun / (sngPlanet2 * sngRing)
            End If
        ElseIf intFig = Options.PlanetMode.Figure_9.GetHashCode Then
            ' Figures 9 and 11 share one formula, as do 10 and 12. Only the member roles that
            ' SetUpPlanetary assigns differ between them.
            If sngRing <> 0 Then
                sngRatio = 1 + sngSun / sngRing
            End If
        ElseIf intFig = Options.PlanetMode.Figure_10.GetHashCode Then
            If sngSun <> 0 Then
                sngRatio = 1 + sngRing / sngSun
            End If
        ElseIf intFig = Options.PlanetMode.Figure_11.GetHashCode Then
            If sngRing <> 0 Then
                sngRatio = 1 + sngSun / sngRing
            End If
        ElseIf intFig = Options.PlanetMode.Figure_12.GetHashCode Then
            If sngSun <> 0 Then
                sngRatio = 1 + sngRing / sngSun
            End If
        ElseIf intFig = Options.PlanetMode.Figure_30.GetHashCode Then
            If sngRing <> 0 And sngPlanet1 <> 0 Then
                If sngRing - sngPlanet1 <> 0 Then
                    ' With the defaults, 31/(74 - 31) = 0.721, shown as "0.721:1". Equal ring and
                    ' planet teeth give 0 instead of dividing by zero.
                    sngRatio = sngPlanet1 / (sngRing - sngPlanet1)
                Else : sngRatio = 0
                End If
            End If
        End If
        ' Only Figure 30 puts the ratio first. Every other figure, including a zero result, is
        ' written as 1:ratio.
        If intFig = Options.PlanetMode.Figure_30.GetHashCode Then
            Return Format(sngRatio, "0.000") & ":1"
        Else
            Return "1:" & Format(sngRatio, "0.000")
        End If
    End Function

#Region "Constructor Functions"
    ''' <summary>
    ''' Stored as a Short and compared by number with PlanetMode values. The range tests elsewhere
    ''' (Figure_5 To Figure_7, &lt;= Figure_8, &lt; Figure_30) depend on those numbers rising in
    ''' that order.
    ''' </summary>
    Public Property intFigure() As Short
        Get
            Return Me.m_intFigure
        End Get
        Set(ByVal Value As Short)
            Me.m_intFigure = Value
        End Set

    End Property

    Public Property sngSun() As Single
        Get
            Return Me.m_sngSun
        End Get
        Set(ByVal Value As Single)
            Me.m_sngSun = Value
        End Set

    End Property
    Public Property sngPlanet1() As Single
        Get
            Return Me.m_sngPlanet1
        End Get
        Set(ByVal Value As Single)
            Me.m_sngPlanet1 = Value
        End Set

    End Property
    Public Property sngPlanet2() As Single
        Get
            Return Me.m_sngPlanet2
        End Get
        Set(ByVal Value As Single)
            Me.m_sngPlanet2 = Value
        End Set

    End Property
    Public Property sngRing() As Single
        Get
            Return Me.m_sngRing
        End Get
        Set(ByVal Value As Single)
            Me.m_sngRing = Value
        End Set

    End Property
    Public Property sngRingPlus() As Single
        Get
            Return Me.m_sngRingPlus
        End Get
        Set(ByVal Value As Single)
            Me.m_sngRingPlus = Value
        End Set
    End Property
    ''' <summary>
    ''' Exposed as Single but stored in a Short field. Setting it converts the value, rounding any
    ''' fraction to the nearest whole number.
    ''' </summary>
    Public Property intNumberPlanets() As Single
        Get
            Return Me.m_intNumberPlanets
        End Get
        Set(ByVal Value As Single)
            Me.m_intNumberPlanets = Value
        End Set

    End Property
    Public Property blnSun() As Boolean
        Get
            Return Me.m_blnSun
        End Get
        Set(ByVal Value As Boolean)
            Me.m_blnSun = Value
        End Set

    End Property
    Public Property blnPlanet1() As Boolean
        Get
            Return Me.m_blnPlanet1
        End Get
        Set(ByVal Value As Boolean)
            Me.m_blnPlanet1 = Value
        End Set

    End Property
    Public Property blnPlanet2() As Boolean
        Get
            Return Me.m_blnPlanet2
        End Get
        Set(ByVal Value As Boolean)
            Me.m_blnPlanet2 = Value
        End Set

    End Property
    Public Property blnRing() As Boolean
        Get
            Return Me.m_blnRing
        End Get
        Set(ByVal Value As Boolean)
            Me.m_blnRing = Value
        End Set

    End Property
#End Region
    ''' <summary>
    ''' Lists one angle per planet, one per line, to five decimals. For Figures 5 to 12 each angle
    ''' comes from GetPlanetAnglePosByDeg with a ring angle that depends on the figure. Any other
    ''' figure spaces the planets evenly round 360°.
    ''' </summary>
    Public ReadOnly Property RepeatAngles As String
        Get
            Dim sngAngleStep As Double
            Dim sngAngleRev As Double
            Dim GearAngle(nudNumberofPlanets.intValue.ToString) As String
            Dim strOutput As String = ""
            Dim intI As Short
            Dim sngRingAngle As Double
            ' With the defaults, Figures 5 to 7 give 74 + (17/31)*26 = 88.258 and Figures 9 to 12
            ' give 26 + 74 = 100. Figure 8 swaps the two planets in the quotient. Figure 30 takes
            ' the planet count itself. Figures 1 and 2 leave the ring angle at 0.
            Select Case Me.intFigure
                Case Options.PlanetMode.Figure_5.GetHashCode To Options.PlanetMode.Figure_7.GetHashCode
                    sngRingAngle = sngRing + (sngPlanet2 / sngPlanet1) * sngSun
                Case Options.PlanetMode.Figure_8.GetHashCode
                    sngRingAngle = sngRing + (sngPlanet1 / sngPlanet2) * sngSun
                Case Options.PlanetMode.Figure_9.GetHashCode To Options.PlanetMode.Figure_12.GetHashCode
                    sngRingAngle = sngSun + sngRing
                Case Options.PlanetMode.Figure_30.GetHashCode
                    sngRingAngle = intNumberPlanets
            End Select
            ' The range test sends Figures 5 through 12 to GetPlanetAnglePosByDeg. Figure 30, and
            ' any figure below Figure 5, go to the even spacing.
            If Me.intFigure >= Options.PlanetMode.Figure_5.GetHashCode And Me.intFigure < Options.PlanetMode.Figure_30.GetHashCode Then
                For intI = 0 To Me.intNumberPlanets - 1
                    sngAngleRev = GetPlanetAnglePosByDeg(sngRingAngle, intI, CType(Me.intNumberPlanets, Short))
                    strOutput = strOutput & vbCrLf & Format(sngAngleRev, "0.00000")
                Next intI
            Else
                ' A zero count is raised to 1 to avoid dividing by zero. The new value is stored
                ' in the object, so reading this property can change intNumberPlanets.
                If Me.intNumberPlanets = 0 Then
                    Me.intNumberPlanets = 1
                End If
                sngAngleStep = 360 / Me.intNumberPlanets
                ' With 3 planets the step is 120, and the lines read 0.00000, 120.00000 and
                ' 240.00000. The 0.00001 added to the end bound keeps the last angle when repeated
                ' floating-point addition of the step, such as 51.42857 for 7 planets, lands just
                ' above 360 - step.
                For sngAngleRev = 0 To 360 - sngAngleStep + 0.00001 Step sngAngleStep
                    strOutput = strOutput & vbCrLf & Format(sngAngleRev, "0.00000")
                    intI += 1
                Next sngAngleRev
            End If

            ' Each line was prefixed with vbCrLf, so the first two characters are dropped. With
            ' no angle written (zero planets in Figures 5 to 12) the list is empty.
            Return Microsoft.VisualBasic.Mid(strOutput, 3)
        End Get
    End Property

    ''' <summary>
    ''' Builds the gear assembly for the chosen figure. The figure and planet count go to
    ''' objAssemblyGearTeq first, because the member table below switches on
    ''' objAssemblyGearTeq.Mode_Planet and Form1.SetUpPlanetaryAlso receives the same figure.
    ''' </summary>
    Public Sub SetUpPlanetary()
        ' Values are read from the shared objPlanetarySetup instance, not from Me.
        With objPlanetarySetup
            objAssemblyGearTeq.Mode_Planet = .intFigure
            objAssemblyGearTeq.intPlanets = CType(.intNumberPlanets, Int32)
            Form1.SetUpPlanetaryAlso(CType(.intFigure, Options.PlanetMode))
        End With

        Form1.ShiftControlsLeft(colControlsSpur, False)
        With objPlanetarySetup
            ' Each figure names its members in the panel's column order (Form1.SetUpPlanetaryAlso),
            ' with their teeth and the GearType by which AssemblyGTX finds them (apSun, apRing,
            ' apPlanet_1, apPlanet_2) and tells the fixed, driving and following members apart.
            Dim sngTeeth() As Single = Nothing
            Dim Types() As Spur.GearType = Nothing
            ' The carrier drives unless its figure makes it a follower, as Figures 7, 8, 10 and 11
            ' do below.
            Dim CarrierType As Spur.GearType = Spur.GearType.Planet_Carrier_Driver
            Select Case objAssemblyGearTeq.Mode_Planet

                Case Options.PlanetMode.Figure_1
                    sngTeeth = {.sngSun, .sngPlanet1}
                    Types = {Spur.GearType.Sun_Fixed, Spur.GearType.Revolving_Driver}
                ' Figures 2 and 30 load the same two members, a fixed ring and a revolving driver.
                ' They differ only in SetRatio and in the angle rules.
                Case Options.PlanetMode.Figure_2, Options.PlanetMode.Figure_30
                    sngTeeth = {.sngRing, .sngPlanet1}
                    Types = {Spur.GearType.Ring_Gear_Fixed, Spur.GearType.Revolving_Driver}
                Case Options.PlanetMode.Figure_5
                    sngTeeth = {.sngSun, .sngPlanet1, .sngPlanet2, .sngRing}
                    Types = {Spur.GearType.Sun_Follower, Spur.GearType.Planet_Revolving_Follower, Spur.GearType.Revolving_Follower, Spur.GearType.Ring_Gear_Fixed}
                Case Options.PlanetMode.Figure_6
                    sngTeeth = {.sngSun, .sngPlanet1, .sngPlanet2, .sngRing}
                    Types = {Spur.GearType.Sun_Fixed, Spur.GearType.Planet_Revolving_Follower, Spur.GearType.Revolving_Follower, Spur.GearType.Ring_Gear_Follower}
                Case Options.PlanetMode.Figure_7
                    sngTeeth = {.sngSun, .sngPlanet1, .sngPlanet2, .sngRing}
                    Types = {Spur.GearType.Sun_Driver, Spur.GearType.Planet_Revolving_Follower, Spur.GearType.Revolving_Follower, Spur.GearType.Ring_Gear_Fixed}
                    CarrierType = Spur.GearType.Planet_Carrier_Follower
                Case Options.PlanetMode.Figure_8
                    sngTeeth = {.sngRing, .sngPlanet1, .sngPlanet2, .sngSun}
                    Types = {Spur.GearType.Ring_Gear_Driver, Spur.GearType.Planet_Revolving_Follower, Spur.GearType.Revolving_Follower, Spur.GearType.Sun_Fixed}
                    CarrierType = Spur.GearType.Planet_Carrier_Follower
                Case Options.PlanetMode.Figure_9
                    sngTeeth = {.sngRing, .sngPlanet1, .sngSun}
                    Types = {Spur.GearType.Ring_Gear_Follower, Spur.GearType.Planet_Revolving_Follower, Spur.GearType.Sun_Fixed}
                Case Options.PlanetMode.Figure_10
                    sngTeeth = {.sngRing, .sngPlanet1, .sngSun}
                    Types = {Spur.GearType.Ring_Gear_Fixed, Spur.GearType.Planet_Revolving_Follower, Spur.GearType.Sun_Driver}
                    CarrierType = Spur.GearType.Planet_Carrier_Follower
                Case Options.PlanetMode.Figure_11
                    sngTeeth = {.sngRing, .sngPlanet1, .sngSun}
                    Types = {Spur.GearType.Ring_Gear_Driver, Spur.GearType.Planet_Revolving_Follower, Spur.GearType.Sun_Fixed}
                    CarrierType = Spur.GearType.Planet_Carrier_Follower
                Case Options.PlanetMode.Figure_12
                    sngTeeth = {.sngRing, .sngPlanet1, .sngSun}
                    Types = {Spur.GearType.Ring_Gear_Fixed, Spur.GearType.Revolving_Driver, Spur.GearType.Sun_Follower}
                Case Options.PlanetMode.Invalid
                Case Options.PlanetMode.Invalid_30
            End Select

            ' Invalid figures leave colGears and colAssyPositions as they were.
            If Types IsNot Nothing Then
                ' Only the first Types.Length entries, two, three or four, are loaded. After the
                ' clears, the rest are in neither collection.
                Dim Gears() As Spur = {objSpurGear1, objSpurGear2, objSpurGear3, objSpurGear4}
                Dim APs() As AssyPosition = {objAPSpurGear1, objAPSpurGear2, objAPSpurGear3, objAPSpurGear4}
                ' Both collections are emptied before refilling so that members of an earlier
                ' figure don't remain.
                colGears.Clear()
                objAssemblyGearTeq.colAssyPositions.Clear()
                For i As Integer = 0 To Types.Length - 1
                    Gears(i).intNumberOfTeeth = sngTeeth(i)
                    ' Their tooth forms are drawn anew for the new teeth.
                    Gears(i).Recalculate = True
                    Gears(i).Gear_Type = Types(i)
                    APs(i).GearType = Types(i)
                    ' The ring is internal, the others external.
                    If Types(i) >= Spur.GearType.Ring_Gear_Driver And Types(i) <= Spur.GearType.Ring_Gear_Follower Then
                        Gears(i).External_Internal_Rack = Spur.ExternalInternalRack.Internal
                    Else
                        Gears(i).External_Internal_Rack = Spur.ExternalInternalRack.External
                    End If
                    ' Naming the position after its gear ties the two together, and the flag marks
                    ' both as part of the planet set.
                    APs(i).strComponentName = Gears(i).Name_Component
                    APs(i).blnBelongsToPlanetSet = True
                    colGears.Add(Gears(i))
                    objAssemblyGearTeq.colAssyPositions.Add(APs(i))
                Next
                ' The carrier comes after the members in colGears. Its position is added only
                ' after the mates below are set, so it is last in both collections.
                colGears.Add(objPlanetCarrier)

                objAPPlanetCarrier.blnBelongsToPlanetSet = True
                ' The carrier takes no mate of its own.
                objAPPlanetCarrier.intMateType = MateType.None
                objAPPlanetCarrier.strComponentName = objPlanetCarrier.strName
                objAPPlanetCarrier.GearType = CarrierType

                ' The second member meshes with the first (its default gear mate). With four
                ' members the third shares a shaft with the second's position, offset by dblZ = 1,
                ' and the fourth meshes with the third at 180°. With three, the third meshes with
                ' the second at 180°.
                If Types.Length = 4 Then
                    objAPSpurGear3.Mating_Assembly_Position = objAPSpurGear2.Name_Position
                    objAPSpurGear3.Mate_Type = MateType.Shaft
                    objAPSpurGear3.dblZ = 1
                    objAPSpurGear4.Mating_Assembly_Position = objAPSpurGear3.Name_Position
                    objAPSpurGear4.Mate_Type = MateType.Gear
                    objAPSpurGear4.sngMateAngle = 180
                ElseIf Types.Length = 3 Then
                    objAPSpurGear3.Mating_Assembly_Position = objAPSpurGear2.Name_Position
                    objAPSpurGear3.Mate_Type = MateType.Gear
                    ' dblZ is reset here because an earlier four-member figure may have left a
                    ' shaft offset of 1 on this position.
                    objAPSpurGear3.dblZ = 0
                    objAPSpurGear3.sngMateAngle = 180
                End If
                objAssemblyGearTeq.colAssyPositions.Add(objAPPlanetCarrier)
            End If
        End With
        ' The combo's component list is replaced, so the planetary assembly is its only component.
        cboSpurGearMode.Components.Clear()
        cboSpurGearMode.Components.Add(objAssemblyGearTeq)
        ' The members start in mesh at the carrier's present angle.
        objAssemblyGearTeq.SetPlanetaryAPs()
        ' These refreshes run after the assembly and its positions are complete, so they see the
        ' new gears.
        UpdateTABs()
        Form1.ResetValuesAll()
    End Sub

#Region "Planet Calcs"

    ''' <summary>
    ''' Recomputes the member whose radio button is checked, so the teeth stay consistent after
    ''' RingPlus changes; Select Case True takes the first checked button. Figures 5 to 8 keep Ring
    ''' = RingPlus + Sun + Planet1 + Planet2, and Figures 9 to 12 keep Ring = RingPlus + Sun +
    ''' 2*Planet1, so Sun 26, Planet1 31 and RingPlus 0 give a ring of 88. Figures 1 and 2 change no
    ''' teeth. The angles are always worked out again.
    ''' </summary>
    Public Sub RingPlus_ValueChanged()
        ' The <= tests rely on figure numbers rising through Figure_2, Figure_8 and Figure_12. A
        ' figure above Figure_12 changes no teeth.
        If m_intFigure = Options.PlanetMode.Figure_1.GetHashCode Then
        ElseIf m_intFigure = Options.PlanetMode.Figure_2.GetHashCode Then
        ElseIf m_intFigure <= Options.PlanetMode.Figure_8.GetHashCode Then
            Select Case True
                Case True = radSun.Checked
                    sngSun = sngRing - sngRingPlus - sngPlanet1 - sngPlanet2
                Case True = radPlanet1.Checked
                    sngPlanet1 = sngRing - sngRingPlus - sngSun - sngPlanet2
                Case True = radPlanet2.Checked
                    sngPlanet2 = sngRing - sngRingPlus - sngSun - sngPlanet1
                Case True = radRing.Checked
                    sngRing = sngRingPlus + sngSun + sngPlanet1 + sngPlanet2
            End Select
        ElseIf m_intFigure <= Options.PlanetMode.Figure_12.GetHashCode Then
            Select Case True
                Case True = radSun.Checked
                    sngSun = sngRing - sngRingPlus - sngPlanet1 * 2
                Case True = radPlanet1.Checked
                    sngPlanet1 = (sngRing - sngRingPlus - sngSun) / 2
                Case True = radPlanet2.Checked
                    sngPlanet2 = sngRing + sngRingPlus - sngSun
                Case True = radRing.Checked
                    sngRing = sngRingPlus + sngSun + sngPlanet1 * 2
            End Select
        End If
        SetRepeatAngles()
    End Sub
    ''' <summary>
    ''' Runs after the sun's teeth change, with the same tooth relations and button rule as
    ''' RingPlus_ValueChanged. The checked member is recomputed even when it is the one just edited.
    ''' </summary>
    Public Sub Sun_ValueChanged()
        If m_intFigure = Options.PlanetMode.Figure_1.GetHashCode Then
        ElseIf m_intFigure = Options.PlanetMode.Figure_2.GetHashCode Then
        ElseIf m_intFigure <= Options.PlanetMode.Figure_8.GetHashCode Then
            Select Case True
                Case True = radSun.Checked
                    sngSun = sngRing - sngRingPlus - sngPlanet1 - sngPlanet2
                Case True = radPlanet1.Checked
                    sngPlanet1 = sngRing - sngRingPlus - sngSun - sngPlanet2
                Case True = radPlanet2.Checked
                    sngPlanet2 = sngRing - sngRingPlus - sngSun - sngPlanet1
                Case True = radRing.Checked
                    sngRing = sngRingPlus + sngSun + sngPlanet1 + sngPlanet2
            End Select
        ElseIf m_intFigure <= Options.PlanetMode.Figure_12.GetHashCode Then
            ' Figures 9 to 12 have no second planet, since SetUpPlanetary loads only ring, Planet1
            ' and sun. A checked Planet2 button is therefore moved to Planet1, and Planet1 is
            ' recomputed instead.
            If radPlanet2.Checked Then radPlanet1.Checked = True
            Select Case True
                Case True = radSun.Checked
                    sngSun = sngRing - sngRingPlus - sngPlanet1 * 2
                Case True = radPlanet1.Checked
                    ' An odd Ring - RingPlus - Sun gives a half tooth, for example (74 - 25)/2 =
                    ' 24.5.
                    sngPlanet1 = (sngRing - sngRingPlus - sngSun) / 2
                Case True = radRing.Checked
                    sngRing = sngRingPlus + sngSun + sngPlanet1 * 2
            End Select
        End If
        SetRepeatAngles()
    End Sub
    ''' <summary>
    ''' Runs after Planet1's teeth change, with the same relations and button handling as
    ''' Sun_ValueChanged.
    ''' </summary>
    Public Sub Planet1_ValueChanged()
        If m_intFigure = Options.PlanetMode.Figure_1.GetHashCode Then
        ElseIf m_intFigure = Options.PlanetMode.Figure_2.GetHashCode Then
        ElseIf m_intFigure <= Options.PlanetMode.Figure_8.GetHashCode Then
            Select Case True
                Case True = radSun.Checked
                    sngSun = sngRing - sngRingPlus - sngPlanet1 - sngPlanet2
                Case True = radPlanet1.Checked
                    sngPlanet1 = sngRing - sngRingPlus - sngSun - sngPlanet2
                Case True = radPlanet2.Checked
                    sngPlanet2 = sngRing - sngRingPlus - sngSun - sngPlanet1
                Case True = radRing.Checked
                    sngRing = sngRingPlus + sngSun + sngPlanet1 + sngPlanet2
            End Select
        ElseIf m_intFigure <= Options.PlanetMode.Figure_12.GetHashCode Then
            If radPlanet2.Checked Then radPlanet1.Checked = True
            Select Case True
                Case True = radSun.Checked
                    sngSun = sngRing - sngRingPlus - sngPlanet1 * 2
                Case True = radPlanet1.Checked
                    sngPlanet1 = (sngRing - sngRingPlus - sngSun) / 2
                Case True = radRing.Checked
                    sngRing = sngRingPlus + sngSun + sngPlanet1 * 2
            End Select
        End If
        SetRepeatAngles()
    End Sub
    ''' <summary>
    ''' Runs after Planet2's teeth change. Figures 5 to 8 recompute the checked member. For every
    ''' figure past Figure_8 Planet2 is not a member, so no teeth change and only the angles are
    ''' redone.
    ''' </summary>
    Public Sub Planet2_ValueChanged()
        If m_intFigure = Options.PlanetMode.Figure_1.GetHashCode Then
        ElseIf m_intFigure = Options.PlanetMode.Figure_2.GetHashCode Then
        ElseIf m_intFigure <= Options.PlanetMode.Figure_8.GetHashCode Then
            Select Case True
                Case True = radSun.Checked
                    sngSun = sngRing - sngRingPlus - sngPlanet1 - sngPlanet2
                Case True = radPlanet1.Checked
                    sngPlanet1 = sngRing - sngRingPlus - sngSun - sngPlanet2
                Case True = radPlanet2.Checked
                    sngPlanet2 = sngRing - sngRingPlus - sngSun - sngPlanet1
                Case True = radRing.Checked
                    sngRing = sngRingPlus + sngSun + sngPlanet1 + sngPlanet2
            End Select
        Else
            Select Case m_intFigure
                Case Options.PlanetMode.Figure_9.GetHashCode
                Case Options.PlanetMode.Figure_10.GetHashCode
                Case Options.PlanetMode.Figure_11.GetHashCode
                Case Options.PlanetMode.Figure_12.GetHashCode
            End Select
        End If
        SetRepeatAngles()
    End Sub
    ''' <summary>
    ''' Runs after the ring's teeth change, with the same relations and button handling as
    ''' Sun_ValueChanged.
    ''' </summary>
    Public Sub Ring_ValueChanged()
        If m_intFigure = Options.PlanetMode.Figure_1.GetHashCode Then
        ElseIf m_intFigure = Options.PlanetMode.Figure_2.GetHashCode Then
        ElseIf m_intFigure <= Options.PlanetMode.Figure_8.GetHashCode Then
            Select Case True
                Case True = radSun.Checked
                    sngSun = sngRing - sngRingPlus - sngPlanet1 - sngPlanet2
                Case True = radPlanet1.Checked
                    sngPlanet1 = sngRing - sngRingPlus - sngSun - sngPlanet2
                Case True = radPlanet2.Checked
                    sngPlanet2 = sngRing - sngRingPlus - sngSun - sngPlanet1
                Case True = radRing.Checked
                    sngRing = sngRingPlus + sngSun + sngPlanet1 + sngPlanet2
            End Select
        ElseIf m_intFigure <= Options.PlanetMode.Figure_12.GetHashCode Then
            If radPlanet2.Checked Then radPlanet1.Checked = True
            Select Case True
                Case True = radSun.Checked
                    sngSun = sngRing - sngRingPlus - sngPlanet1 * 2
                Case True = radPlanet1.Checked
                    sngPlanet1 = (sngRing - sngRingPlus - sngSun) / 2
                Case True = radRing.Checked
                    sngRing = sngRingPlus + sngSun + sngPlanet1 * 2
            End Select
        End If
        SetRepeatAngles()
    End Sub
#End Region
    ''' <summary>
    ''' Works out each planet's angle with the same rules as RepeatAngles, but formats each one into
    ''' the local GearAngle array, one slot per planet, instead of a single string.
    ''' </summary>
    Private Sub SetRepeatAngles()
        Dim sngAngleStep As Double ' Angle between planets
        Dim sngAngleRev As Double ' Revolution angle of planet set
        Dim GearAngle(intNumberPlanets) As String ' This variable is to hold the spur gear planet angle location
        Dim intI As Short 'counter
        Dim intSun, intPlanet1, intPlanet2, intRing As Short
        Dim sngRingAngle As Double ' Planetary ring angle
        Select Case Me.intFigure
            Case Options.PlanetMode.Figure_5.GetHashCode To Options.PlanetMode.Figure_7.GetHashCode
                ' Figures 5 to 8 first convert the teeth to Short. This rounds a half tooth to the
                ' nearest even number, so 24.5 becomes 24, and the ring angle then agrees with
                ' RepeatAngles only for whole teeth.
                intSun = sngSun
                intPlanet1 = sngPlanet1
                intPlanet2 = sngPlanet2
                intRing = sngRing
                sngRingAngle = intRing + (intPlanet2 / intPlanet1) * intSun
            Case Options.PlanetMode.Figure_8.GetHashCode
                intSun = sngSun
                ' Planet2 goes into intPlanet1 and Planet1 into intPlanet2, so the quotient
                ' becomes Planet1/Planet2, the same as RepeatAngles uses for Figure 8.
                intPlanet1 = sngPlanet2
                intPlanet2 = sngPlanet1
                intRing = sngRing
                sngRingAngle = intRing + (intPlanet2 / intPlanet1) * intSun
            Case Options.PlanetMode.Figure_9.GetHashCode To Options.PlanetMode.Figure_12.GetHashCode
                sngRingAngle = sngSun + sngRing
            Case Options.PlanetMode.Figure_30.GetHashCode
                sngRingAngle = intNumberPlanets
        End Select

        If Me.intFigure >= Options.PlanetMode.Figure_5.GetHashCode And Me.intFigure < Options.PlanetMode.Figure_30.GetHashCode Then
            ' GearAngle was declared with intNumberPlanets as its upper bound, giving n + 1 slots,
            ' so indexes 0 to n-1 fit.
            For intI = 0 To Me.intNumberPlanets - 1
                sngAngleRev = GetPlanetAnglePosByDeg(sngRingAngle, intI, CType(Me.intNumberPlanets, Short))
                GearAngle(intI) = Format(sngAngleRev, "0.00000deg")
            Next intI
        Else
            ' As in RepeatAngles, a zero count becomes 1 and stays stored. GearAngle was sized
            ' earlier with bound 0, and its single slot still takes the one angle, 0, produced by
            ' a step of 360.
            If Me.intNumberPlanets = 0 Then
                Me.intNumberPlanets = 1
            End If
            sngAngleStep = 360 / Me.intNumberPlanets
            For sngAngleRev = 0 To 360 - sngAngleStep + 0.00001 Step sngAngleStep
                GearAngle(intI) = Format(sngAngleRev, "0.00000deg")
                intI += 1
            Next sngAngleRev
        End If
    End Sub

End Class
