' Holds the bore, hub, keyway and taper-bushing settings for the classes derived from it, and
' turns them into 2-D sketch entities for revolving and cutting. String properties shown in the
' property grid parse typed text through ExtractLinearValue into private Double fields, ignore
' changes while blnLocked is set, and format values back with strDecimals and LengthUnits. The
' Browsable(False) numeric properties read and write the same fields directly. Keyway sizes come
' from lookup tables keyed on the keyway standard and the bore, scaled by the Inch factor passed
' in. The col… properties read these values, mostly through a late-bound component object, and
' return Collections of LineCI and ArcByCSECI entities for the hub, bore, bushing and keyway
' profiles. Several getters also store or clear warning text at fixed slots of the default indexed
' property, so simply reading them updates those messages.
Imports System.ComponentModel

''' <summary>
''' Serializable lets the .NET serializer write instances; the two fields marked NonSerialized near
''' the end of the class are left out and come back as Nothing after deserialization.
''' </summary>
<Serializable()>
Public MustInherit Class HubBore
    Inherits Mating


    '############################## BUSHING MOUNTING INFORMATION ################################

    <Category("z Hub Data"), Description("Defines the diameter of the bore for the current component.")>
    Public Property Bore As String
        Get
            ' The format string is the decimal pattern followed by the unit text, so this returns
            ' a display string; code that needs the number reads dblBore instead.
            Return Format(m_dblBore, strDecimals & LengthUnits)
        End Get
        Set(Value As String)
            ' While blnLocked is set, any assignment is dropped and the stored value stays as it
            ' was; every string setter in this group opens with the same guard.
            If blnLocked Then Exit Property

            Dim dblTemp As Double
            Dim blnOK As Boolean
            ' ExtractLinearValue parses the typed text into dblTemp and reports success in blnOK;
            ' the 4 and LengthUnits arguments are passed as they stand.
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnOK)
            ' Text that fails to parse leaves m_dblBore unchanged, so bad input is ignored rather
            ' than written as 0.
            If Not blnOK Then Exit Property
            m_dblBore = dblTemp
        End Set
    End Property


    ''' <summary>
    ''' The chamfer stored here is used at both ends of the bore cut: colBoreCutRevolveEntities adds
    ''' its absolute value to the bore radius and moves the end points along the axis by it, and the
    ''' shading diameters add twice its value to the bore.
    ''' </summary>
    <Category("z Hub Data"), Description("Defines the size chamfer at both ends of the bore.")>
    Public Property Bore_Chamfer As String
        Get
            Return Format(m_dblBoreChamfer, strDecimals & LengthUnits)
        End Get
        Set(Value As String)
            If blnLocked Then Exit Property

            Dim dblTemp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnOK)
            If Not blnOK Then Exit Property
            m_dblBoreChamfer = dblTemp
        End Set
    End Property

    ''' <summary>
    ''' Stored in slot 1 of m_dblHubDiameterSide. Slot 2 holds the second side, and slots 3 and 4
    ''' are reused by dblKeyDepthE and dblKeyWidthD.
    ''' </summary>
    <Category("z Hub Data"), Description("Defines the diameter of the hub on the first side.")>
    Public Overridable Property Hub_1st_Side_Diameter As String
        Get
            Return Format(m_dblHubDiameterSide(1), strDecimals & LengthUnits)
        End Get
        Set(Value As String)
            If blnLocked Then Exit Property

            Dim dblTemp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnOK)
            If Not blnOK Then Exit Property
            m_dblHubDiameterSide(1) = dblTemp
        End Set
    End Property


    <Category("z Hub Data"), Description("Defines the diameter of the hub on the second side.")>
    Public Overridable Property Hub_2nd_Side_Diameter As String
        Get
            ' Reading this refreshes message slot 28. A positive side-2 diameter with a zero
            ' side-2 projection stores the warning, and any other pair clears it.
            ' dblHubDiameterSide(2) writes the same slot with the same test, so either getter
            ' leaves it consistent.
            Dim intIndex As Short = 28
            If m_dblHubDiameterSide(2) > 0 And m_dblHubProjectionSide(2) = 0 Then
                Me(intIndex) = "These is a hub diameter on side 2 but no projection."
            Else
                Me(intIndex) = ""
            End If

            Return Format(m_dblHubDiameterSide(2), strDecimals & LengthUnits)
        End Get
        Set(Value As String)
            If blnLocked Then Exit Property

            Dim dblTemp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnOK)
            If Not blnOK Then Exit Property
            m_dblHubDiameterSide(2) = dblTemp
        End Set
    End Property


    <Category("z Hub Data"), Description("Defines the length of the hub on the first side.")>
    Public Overridable Property Hub_1st_Side_Projection As String
        Get
            ' Slot 25 flags the reverse case for side 1: a nonzero projection with a diameter of
            ' zero or less. A negative projection counts, because the test is <> 0.
            Dim intIndex As Short = 25
            If m_dblHubProjectionSide(1) <> 0 And m_dblHubDiameterSide(1) <= 0 Then
                Me(intIndex) = "These is a hub projection on side 1 but no diameter."
            Else
                Me(intIndex) = ""
            End If

            Return Format(m_dblHubProjectionSide(1), strDecimals & LengthUnits)
        End Get
        Set(Value As String)
            If blnLocked Then Exit Property

            Dim dblTemp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnOK)
            If Not blnOK Then Exit Property
            m_dblHubProjectionSide(1) = dblTemp
        End Set
    End Property

    <Category("z Hub Data"), Description("Defines the length of the hub on the second side.")>
    Public Overridable Property Hub_2nd_Side_Projection As String
        Get
            ' Side-2 counterpart of the projection test, written to slot 26.
            Dim intIndex As Short = 26
            If m_dblHubProjectionSide(2) <> 0 And m_dblHubDiameterSide(2) <= 0 Then
                Me(intIndex) = "There is a hub projection on side 2 but no diameter."
            Else
                Me(intIndex) = ""
            End If

            Return Format(m_dblHubProjectionSide(2), strDecimals & LengthUnits)
        End Get
        Set(Value As String)
            If blnLocked Then Exit Property

            Dim dblTemp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnOK)
            If Not blnOK Then Exit Property
            m_dblHubProjectionSide(2) = dblTemp
        End Set
    End Property


    ''' <summary>
    ''' One value serves two roles. colHubRevolveEntities uses it as the radius of the arc where the
    ''' hub meets the component face, and as both legs of the chamfer at the hub's outer end.
    ''' </summary>
    <Category("z Hub Data"), Description("Defines the size chamfer at the end of the hub and the size of the fillet at the start of the hub.")>
    Public Property Hub_1st_Side_Chamfer As String
        Get
            Return Format(m_dblHubFilletSide(1), strDecimals & LengthUnits)
        End Get
        Set(Value As String)
            If blnLocked Then Exit Property

            Dim dblTemp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnOK)
            If Not blnOK Then Exit Property
            m_dblHubFilletSide(1) = dblTemp
        End Set
    End Property

    ''' <summary>
    ''' Side-2 counterpart, stored in m_dblHubFilletSide(2) and used the same way for the second
    ''' hub.
    ''' </summary>
    <Category("z Hub Data"), Description("Defines the size chamfer at the end of the hub and the size of the fillet at the start of the hub.")>
    Public Property Hub_2nd_Side_Chamfer As String
        Get
            Return Format(m_dblHubFilletSide(2), strDecimals & LengthUnits)
        End Get
        Set(Value As String)
            If blnLocked Then Exit Property

            Dim dblTemp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnOK)
            If Not blnOK Then Exit Property
            m_dblHubFilletSide(2) = dblTemp
        End Set
    End Property

    ''' <summary>
    ''' The chosen style is the key for every Bushing lookup (bore, OD, taper angle, lengths) in the
    ''' shading and drawing members. colBushingRevolveEntities also compares it with &gt;= against
    ''' B_Bushing, so the order of the enum members matters there.
    ''' </summary>
    <Category("z Hub Data"), Description("Specifies the type of mounting, if any.")>
    Public Property Mounting_Split_Taper_Bushing() As Bushing.MountingStyle
        Get
            Return m_MountingStyle
        End Get
        Set(Value As Bushing.MountingStyle)
            If blnLocked Then Exit Property

            m_MountingStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' Decides which end of the bore the taper runs from and which way the bushing profile is
    ''' mirrored. Only Bushing_on_1st_Side narrows the second-side shading diameter by the taper.
    ''' </summary>
    <Category("z Hub Data"), Description("Specifies which side of the component the mounting is referenced.")>
    Public Property Mounting_Bushing_Side() As BushingSide
        Get
            Return m_BushingSide
        End Get
        Set(Value As BushingSide)
            If blnLocked Then Exit Property

            m_BushingSide = Value
        End Set
    End Property

    <Category("z Hub Data"), Description("Specifies if a standard set screw should be used with a keyway.  The set screw hole will only be created if a hub and keyway are also created.")>
    Public Property Standard_set_screw As Boolean
        Get
            ' Message slot 40 is set only when the set screw is requested, neither side has both a
            ' positive hub diameter and a positive projection, and Keyway is Bore_only. Every
            ' other combination clears it, including a request with no hub but a keyed bore.
            Dim intIndex As Short = 40
            If m_blnSS = True Then
                ' And binds tighter than Or in VB, so this reads (side 1 diameter > 0 And side 1
                ' projection > 0) Or (the same for side 2). And and Or do not short-circuit, so
                ' all four getters run and refresh message slots 27, 28, 36 and 37 as a side
                ' effect.
                If dblHubDiameterSide(1) > 0 And dblHubProjectionSide(1) > 0 Or dblHubDiameterSide(2) > 0 And dblHubProjectionSide(2) > 0 Then
                    Me(intIndex) = ""
                Else
                    If Keyway = BoreKeyway.Bore_only Then
                        Me(intIndex) = "The standard set screw is set to true but a valid hub and/or a keyed bore is not specified."
                    Else
                        Me(intIndex) = ""
                    End If
                End If
            Else
                Me(intIndex) = ""
            End If
            Return m_blnSS
        End Get
        Set(Value As Boolean)
            If blnLocked Then Exit Property

            m_blnSS = Value
        End Set
    End Property

    <Category("z Hub Data"), Description("Specifies the type of keyway, if any.")>
    Public Overridable Property Keyway As BoreKeyway
        Get
            ' Zero is not a BoreKeyway member, since the enum starts at Bore_only = 1. A zero
            ' field is replaced by Bore_only and written back before it is returned, so callers
            ' never see 0.
            If m_Keyway = 0 Then m_Keyway = BoreKeyway.Bore_only
            Return m_Keyway
        End Get
        Set(Value As BoreKeyway)
            If blnLocked Then Exit Property
            m_Keyway = Value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblKeyWidthD As Double
        Get
            ' The key width for Non_Standard keyways lives in slot 4 of the hub diameter array
            ' rather than in its own field. An array with fewer than five elements is first grown
            ' to indices 0..4, keeping its values, so both the read and the write stay in range.
            If m_dblHubDiameterSide.Length < 5 Then ReDim Preserve m_dblHubDiameterSide(4)
            Return m_dblHubDiameterSide(4)
        End Get
        Set(Value As Double)
            If m_dblHubDiameterSide.Length < 5 Then ReDim Preserve m_dblHubDiameterSide(4)
            m_dblHubDiameterSide(4) = Value
        End Set
    End Property

    <Browsable(False)>
    Public Property dblKeyDepthE As Double
        Get
            ' An array with fewer than four elements is grown to indices 0..3, keeping its
            ' contents, before slot 3 is read or written.
            If m_dblHubDiameterSide.Length < 4 Then
                ReDim Preserve m_dblHubDiameterSide(3)
            End If
            Return m_dblHubDiameterSide(3)
        End Get
        Set(Value As Double)
            If m_dblHubDiameterSide.Length < 4 Then ReDim Preserve m_dblHubDiameterSide(3)
            m_dblHubDiameterSide(3) = Value
        End Set
    End Property

    <Category("z Hub Data"), Description("Nominal width of the keyway cut into the hub.")>
    Public Property Keyseat_Width As String
        Get
            ' The getter always shows the width the lookup gives for the current Keyway and bore.
            ' A value typed here therefore appears only when Keyway is Non_Standard, where
            ' dblKeyWidth returns dblKeyWidthD.
            Return Format(dblKeyWidth(Keyway, dblBore(Me), Inch), strDecimals & LengthUnits)
        End Get
        Set(Value As String)
            Dim dblTemp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnOK)
            If Not blnOK Then Exit Property
            ' The parsed width is stored whatever the current keyway is; it has an effect only
            ' once Keyway is Non_Standard.
            dblKeyWidthD = dblTemp
        End Set
    End Property

    <Category("z Hub Data"), Description("Minimum depth of the keyway cut into the hub, measured along the side of the keyway.")>
    Public Property Keyseat_Depth As String
        Get
            ' Each standard measures depth its own way. Non_Standard shows the stored depth.
            ' British Metric measures from where the key sides meet the bore circle to the
            ' keyway's outer face. DIN 6885 uses its hub-depth table, and the rest use half the
            ' key height.
            If Keyway = BoreKeyway.Non_Standard Then
                Return Format(dblKeyDepthE, strDecimals & LengthUnits)
            ElseIf Keyway = BoreKeyway.British_Metric_Keyway Then
                Dim dblH As Double = dblKeyHeight(Keyway, dblBore(Me), Inch)
                Dim dblW As Double = dblKeyWidth(Keyway, dblBore(Me), Inch)
                ' dblOutsideKey is the radial distance to the keyway's outer face; dblKeyOutside,
                ' by Pythagoras, is the distance to the chord where a key of width W cuts the
                ' bore. Metric example, bore 25: W is 8 and H is 6.6, so 3.3 + 12.5 = 15.8 and
                ' sqrt(12.5^2 - 4^2) = 11.84, giving a depth of about 3.96.
                Dim dblOutsideKey As Double = dblH / 2 + dblBore(Me) / 2
                Dim dblKeyOutside As Double = Math.Sqrt((dblBore(Me) / 2) ^ 2 - (dblW / 2) ^ 2)
                Return Format(dblOutsideKey - dblKeyOutside, strDecimals & LengthUnits)
            ElseIf Keyway = BoreKeyway.DIN_6885_Keyway Then
                Return Format(dblKeyHeightDIN6885t2(BoreKeyway.DIN_6885_Keyway, dblBore(Me), Inch), strDecimals & LengthUnits)
            Else
                ' For ANSI square keys the height equals the width, so a 1 bore with Inch = 1 gets
                ' a 0.25 key and a depth of 0.125. Bore_only gives a height of 0 and so a depth of
                ' 0.
                Dim dblH As Double = dblKeyHeight(Keyway, dblBore(Me), Inch)
                Return Format(dblH / 2, strDecimals & LengthUnits)
            End If
        End Get
        Set(Value As String)
            Dim dblTemp As Double
            Dim blnOK As Boolean
            ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnOK)
            If Not blnOK Then Exit Property
            ' The depth goes into slot 3 of the hub diameter array through dblKeyDepthE.
            ' dblKeyHeight doubles it for Non_Standard keyways, so code that adds half the height
            ' adds exactly this depth.
            dblKeyDepthE = dblTemp
        End Set
    End Property

    <Browsable(False)>
    Public Overridable Property dblHubProjectionSide(Index As Short) As Double
        Get
            ' Index 1 maps to message slot 36 and index 2 to slot 37. The setter does no parsing
            ' and does not check blnLocked. An Index outside 0..2 throws IndexOutOfRangeException
            ' on the three-element array.
            Dim intIndex As Short = 36 + Index - 1
            If m_dblHubProjectionSide(Index) <> 0 And m_dblHubDiameterSide(Index) <= 0 Then
                Me(intIndex) = "These is a hub projection specified but no diameter."
            Else
                Me(intIndex) = ""
            End If

            Return m_dblHubProjectionSide(Index)
        End Get
        Set(Value As Double)
            m_dblHubProjectionSide(Index) = Value
        End Set
    End Property

    Public Overridable Property dblHubDiameterSide(Index As Short) As Double
        Get
            ' Index 1 maps to message slot 27 and index 2 to slot 28, the slot
            ' Hub_2nd_Side_Diameter also writes with the same test.
            Dim intIndex As Short = 27 + Index - 1
            If m_dblHubDiameterSide(Index) > 0 And m_dblHubProjectionSide(Index) = 0 Then
                Me(intIndex) = "These is a hub diameter specified but no projection."
            Else
                Me(intIndex) = ""
            End If
            Return m_dblHubDiameterSide(Index)
        End Get
        Set(Value As Double)
            m_dblHubDiameterSide(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' No message or lock check. Index must fall within 0..2 of the fillet array.
    ''' </summary>
    Public Property dblHubFilletSide(Index As Short) As Double
        Get
            Return m_dblHubFilletSide(Index)
        End Get
        Set(Value As Double)
            m_dblHubFilletSide(Index) = Value
        End Set
    End Property

    Public Property dblBore(ByVal objMe As Object) As Double
        Get
            ' Any runtime error in the late-bound spline update below jumps to Whoa, which returns
            ' the stored bore unchanged.
            On Error GoTo Whoa

            Select Case True
                ' Only an internal spline recomputes its bore. The value written equals its minor
                ' diameter, because it is divided and multiplied by the same Inch. The write goes
                ' through objMe's own dblBore setter, so it updates objMe's stored bore; when
                ' objMe is this object, the return below reflects it.
                Case TypeOf objMe Is SplineInternal
                    With objMe
                        objMe.dblBore(objMe) = ((.dblMinorDiameter / .Inch) * objMe.Inch)
                    End With

            End Select

            Return m_dblBore
Whoa:
            Return m_dblBore
        End Get
        Set(ByVal Value As Double)
            m_dblBore = Value 'calculated value for spline, unlike spur which allows input
        End Set
    End Property

    Public ReadOnly Property dblSide1(ByVal objMe As Object) As Double
        Get
            Dim dblTemp = 0.0#
            Dim O As Object
            Dim objChildren = GetChildJoinedObjects(objMe)

            ' A Bevel takes the value from its own geometry: the apex-to-face distance when the
            ' web is thinner than 0.001, otherwise the mounting distance less the side-1 hub
            ' projection and the web. colBoreCutRevolveEntities uses the same formula for a
            ' Bevel's bore end.
            If TypeOf objMe Is Bevel Then
                Dim B As Bevel = objMe
                If B.dblWeb < 0.001 Then
                    dblTemp = B.dblApexToFace
                Else
                    dblTemp = B.dblMountingDistance - B.dblHubProjectionSide(1) - B.dblWeb
                End If

            Else
                ' Other components start at half their face width and grow to the largest |tooth
                ' extrude offset + half a side-1 child's face width|. Example: face width 20 gives
                ' 10; a side-1 child 12 wide with offset 5 gives |5 + 6| = 11, so 11 is returned.
                dblTemp = objMe.dblFaceWidth / 2
                For Each O In objChildren
                    If O.Mate_Type = MateType.Joined_Part_Side_1 Then
                        If dblTemp < Math.Abs(objMe.SketchExtrudeTooth.Offset + O.dblFaceWidth / 2) Then _
                            dblTemp = Math.Abs(objMe.SketchExtrudeTooth.Offset + O.dblFaceWidth / 2)
                    End If
                Next
            End If
            Return dblTemp
        End Get
    End Property

    Public ReadOnly Property dblSide2(ByVal objMe As Object) As Double
        Get
            ' Side 2 starts at half the face width and takes the largest |half face width + full
            ' child face width| over side-2 children; the tooth offset is not used. Example: face
            ' width 20 and a side-2 child 8 wide give |10 + 8| = 18.
            Dim dblTemp = objMe.dblFaceWidth / 2
            Dim O As Object
            Dim objChildren = GetChildJoinedObjects(objMe)

            For Each O In objChildren
                If O.Mate_Type = MateType.Joined_Part_Side_2 Then
                    If dblTemp < Math.Abs(objMe.dblFaceWidth / 2 + O.dblFaceWidth) Then _
                        dblTemp = Math.Abs(objMe.dblFaceWidth / 2 + O.dblFaceWidth)
                End If
            Next
            Return dblTemp
        End Get
    End Property

    <Browsable(False)>
    Public Property dblBoreChamfer As Double
        Get
            Return m_dblBoreChamfer
        End Get
        Set(Value As Double)
            ' Direct numeric access to the bore chamfer, without parsing or the lock check used by
            ' Bore_Chamfer.
            m_dblBoreChamfer = Value
        End Set
    End Property

    <Browsable(False)>
    Public Function dblShadingID1stSide(ByVal O As Object) As Double
        ' Every value comes from late-bound members of O, not of this object. A side-1 hub is
        ' counted only if its projection is nonzero; then its diameter plus two fillets is
        ' compared with the bore plus two chamfers. Example: bore 20 with chamfer 1 gives 22, and
        ' hub 40 with fillet 2 gives 44; GreaterValue chooses between them.
        Dim dblBoreOrHubDia As Double = 0
        Dim dblShadingID As Double = 0

        If O.dblHubProjectionSide(1) <> 0 Then
            dblBoreOrHubDia = Formulas.GreaterValue((O.dblBore(O) + 2 * O.dblBoreChamfer), (O.dblHubDiameterSide(1) + 2 * O.dblHubFilletSide(1)))
        Else
            dblBoreOrHubDia = O.dblBore(O) + ((2) * O.dblBoreChamfer)
        End If

        ' The bushing bore for O's mounting style is passed as the second value, so it takes part
        ' in the final comparison on the first side without any taper correction.
        dblShadingID = Formulas.GreaterValue(dblBoreOrHubDia, O.Bushing.dblBushingBore(O.Mounting_Split_Taper_Bushing, O.Inch))
        Return dblShadingID
    End Function

    <Browsable(False)>
    Public Function dblShadingID2ndSide(ByVal O As Object) As Double

        Dim dblHubLength As Double = 0
        Dim dblBoreOrHubDia As Double = 0
        Dim dblBushingID As Double = 0

        ' The hub-or-bore diameter is built the same way as on the first side, but from the side-2
        ' hub; the branches differ only in how the bushing bore is treated.
        If O.Mounting_Bushing_Side = BushingSide.Bushing_on_1st_Side Then
            If O.dblHubProjectionSide(2) <> 0 Then
                dblBoreOrHubDia = Formulas.GreaterValue((O.dblBore(O) + 2 * O.dblBoreChamfer), (O.dblHubDiameterSide(2) + 2 * O.dblHubFilletSide(2)))
            Else
                dblBoreOrHubDia = O.dblBore(O) + ((2) * O.dblBoreChamfer)
            End If
            dblHubLength = O.dblFaceWidth + O.dblHubProjectionSide(1) + O.dblHubProjectionSide(2)
            'reduces shading spca based on bushing angle
            dblBushingID = O.Bushing.dblBushingBore(O.Mounting_Split_Taper_Bushing, O.Inch)
            ' With the bushing on side 1, its bore seen from side 2 is narrowed by the taper: ID -
            ' 2 * ID * sin(taper). Example: an ID of 30 with sin(taper) = 0.05 gives 30 - 3 = 27.
            dblBushingID = dblBushingID - (Math.Sin(O.Bushing.dblTapperAngleRad(O.Mounting_Split_Taper_Bushing)) * 2 * dblBushingID)
            Return Formulas.GreaterValue(dblBoreOrHubDia, dblBushingID)
        Else
            If O.dblHubProjectionSide(2) <> 0 Then
                dblBoreOrHubDia = Formulas.GreaterValue((O.dblBore(O) + 2 * O.dblBoreChamfer), (O.dblHubDiameterSide(2) + 2 * O.dblHubFilletSide(2)))
            Else
                dblBoreOrHubDia = O.dblBore(O) + ((2) * O.dblBoreChamfer)
            End If
            ' A bushing on side 2 is compared at its full bore, with no taper reduction.
            dblBushingID = O.Bushing.dblBushingBore(O.Mounting_Split_Taper_Bushing, O.Inch)
            Return Formulas.GreaterValue(dblBoreOrHubDia, dblBushingID)
        End If

    End Function

    <Browsable(False)>
    Public ReadOnly Property BLANK As Double
        Get
            ' Every listed mounting style returns Inch, and any other value reaches the final
            ' Return Inch, so the result is the same for all styles.
            Select Case Mounting_Split_Taper_Bushing
                Case Bushing.MountingStyle.Bushing_1008_0_500_to_1_000_Bore
                    Return Inch
                Case Bushing.MountingStyle.Bushing_1108_0_500_to_1_125_Bore
                    Return Inch
                Case Bushing.MountingStyle.Bushing_1210_0_500_to_1_250_Bore
                    Return Inch
                Case Bushing.MountingStyle.Bushing_1215_0_500_to_1_250_Bore
                    Return Inch
                Case Bushing.MountingStyle.Bushing_1310_0_500_to_1_375_Bore
                    Return Inch
                Case Bushing.MountingStyle.Bushing_1610_0_500_to_1_625_Bore
                    Return Inch
                Case Bushing.MountingStyle.Bushing_1615_0_500_to_1_625_Bore
                    Return Inch
                Case Bushing.MountingStyle.Bushing_2012_0_500_to_2_000_Bore
                    Return Inch
                Case Bushing.MountingStyle.Bushing_2517_0_500_to_2_500_Bore
                    Return Inch
                Case Bushing.MountingStyle.Bushing_2525_0_750_to_2_500_Bore
                    Return Inch
                Case Bushing.MountingStyle.Bushing_3020_0_938_to_3_000_Bore
                    Return Inch
                Case Bushing.MountingStyle.Bushing_3030_0_938_to_3_000_Bore
                    Return Inch
                Case Bushing.MountingStyle.Bushing_3535_1_188_to_3_500_Bore
                    Return Inch
                Case Bushing.MountingStyle.Bushing_4040_1_438_to_4_000_Bore
                    Return Inch
                Case Bushing.MountingStyle.Bushing_4545_1_938_to_4_500_Bore
                    Return Inch
                Case Bushing.MountingStyle.Bushing_5050_2_312_to_5_000_Bore
                    Return Inch
                Case Bushing.MountingStyle.B_Bushing_0_500_to_1_938_Bore
                    Return Inch
                Case Bushing.MountingStyle.E_Bushing_0_875_to_3_500_Bore
                    Return Inch
                Case Bushing.MountingStyle.F_Bushing_1_000_to_4_000_Bore
                    Return Inch
                Case Bushing.MountingStyle.G_Bushing_0_375_to_0_9375_Bore
                    Return Inch
                Case Bushing.MountingStyle.H_Bushing_0_500_to_1_438_Bore
                    Return Inch
                Case Bushing.MountingStyle.J_Bushing_1_250_to_4_500_Bore
                    Return Inch
                Case Bushing.MountingStyle.JA_Bushing_0_375_to_1_250_Bore
                    Return Inch
                Case Bushing.MountingStyle.None
                    Return Inch
                Case Bushing.MountingStyle.P1_Bushing_0_750_to_1_438_Bore
                    Return Inch
                Case Bushing.MountingStyle.P2_Bushing_1_125_to_1_375_Bore
                    Return Inch
                Case Bushing.MountingStyle.Q1_Bushing_0_750_to_2_063_Bore
                    Return Inch
                Case Bushing.MountingStyle.Q2_Bushing_1_000_to_2_063_Bore
                    Return Inch
                Case Bushing.MountingStyle.R1_Bushing_1_125_to_2_813_Bore
                    Return Inch
                Case Bushing.MountingStyle.R2_Bushing_1_375_to_2_813_Bore
                    Return Inch
                Case Bushing.MountingStyle.S1_Bushing_1_688_to_3_188_Bore
                    Return Inch
                Case Bushing.MountingStyle.S2_Bushing_1_875_to_3_188_Bore
                    Return Inch
                Case Bushing.MountingStyle.SD_Bushing_0_500_to_2_000_Bore
                    Return Inch
                Case Bushing.MountingStyle.SDS_Bushing_0_500_to_2_000_Bore
                    Return Inch
                Case Bushing.MountingStyle.SF_Bushing_0_500_to_2_938_Bore
                    Return Inch
                Case Bushing.MountingStyle.SH_Bushing_0_500_to_1_688_Bore
                    Return Inch
                Case Bushing.MountingStyle.SK_Bushing_0_500_to_2_625_Bore
                    Return Inch
                Case Bushing.MountingStyle.U0_Bushing_3_250_to_4_250_Bore
                    Return Inch
                Case Bushing.MountingStyle.U1_Bushing_2_375_to_4_250_Bore
                    Return Inch
                Case Bushing.MountingStyle.U2_Bushing_2_438_to_4_250_Bore
                    Return Inch
                Case Bushing.MountingStyle.W1_Bushing_3_375_to_6_188_Bore
                    Return Inch
            End Select

            Return Inch
        End Get
    End Property


#Region "Keyway Calculations"
    Public ReadOnly Property dblKeyHeightDIN6885t2(Keyseat As BoreKeyway, dblBore As Double, Inch As Single) As Double
        Get
            ' Gives the DIN 6885 hub depth for a bore, and 0 for any other keyseat. When Units is
            ' inches, the bore is divided by Inch before the lookup and the table value is
            ' multiplied by Inch on return; the metric table value is returned as is.
            Dim dbl As Double
            If Keyseat = BoreKeyway.DIN_6885_Keyway Then
                If Units = ciUnits.Inches Then
                    ' The inch limits are the metric limits divided by 25.4; for example, 10 /
                    ' 25.4 = 0.3937 pairs with the metric <= 10 case. Cases are tried in order,
                    ' each catching bores up to its limit.
                    Select Case (dblBore / Inch)
                        ' Bores below the lower limit fail the inner test and leave dbl at 0, as
                        ' do bores past the last case, so an out-of-range bore gets a depth of 0.
                        Case < 0.31496062992125984
                            If dblBore / Inch >= 0.2755905511811024 Then
                                dbl = 0.03937007874015748
                            End If
                        Case <= 0.3937007874015748
                            dbl = 0.05511811023622047
                        Case <= 0.4724409448818898
                            dbl = 0.07086614173228346
                        Case <= 0.6692913385826772
                            dbl = 0.0905511811023622
                        Case <= 0.8661417322834646
                            dbl = 0.11023622047244094
                        Case <= 1.1811023622047245
                            dbl = 0.12992125984251968
                        Case <= 1.7322834645669292
                            dbl = 0.12992125984251968
                        Case <= 1.968503937007874
                            dbl = 0.14960629921259844
                        Case <= 2.283464566929134
                            dbl = 0.16929133858267717
                        Case <= 2.5590551181102366
                            dbl = 0.17322834645669294
                        Case <= 2.952755905511811
                            dbl = 0.19291338582677167
                        Case <= 3.346456692913386
                            dbl = 0.21259842519685043
                        Case <= 3.7401574803149606
                            dbl = 0.21259842519685043
                        Case <= 4.330708661417323
                            dbl = 0.2519685039370079
                        Case <= 5.118110236220473
                            dbl = 0.2913385826771654
                        Case <= 5.905511811023622
                            dbl = 0.33070866141732286
                        Case <= 6.692913385826772
                            dbl = 0.3700787401574803
                        Case <= 7.874015748031496
                            dbl = 0.40944881889763785
                        Case <= 9.05511811023622
                            dbl = 0.4488188976377953
                        Case <= 10.236220472440946
                            dbl = 0.4881889763779528
                        Case <= 11.41732283464567
                            dbl = 0.4881889763779528
                        Case <= 12.992125984251969
                            dbl = 0.5669291338582677
                        Case <= 14.960629921259843
                            dbl = 0.6062992125984252
                        Case <= 17.322834645669293
                            dbl = 0.6850393700787402
                        Case <= 19.68503937007874
                            dbl = 0.767716535433071
                    End Select
                    Return dbl * Inch
                Else
                    ' Metric example: a 25 bore passes <= 22 and stops at <= 30, giving 3.3. A 6.5
                    ' bore matches < 8 but fails the >= 7 test and gets 0.
                    Select Case (dblBore)
                        Case < 8.0#
                            If dblBore >= 7 Then
                                dbl = 1.0#
                            End If
                        Case <= 10.0#
                            dbl = 1.4
                        Case <= 12.0#
                            dbl = 1.8
                        Case <= 17.0#
                            dbl = 2.3
                        Case <= 22.0#
                            dbl = 2.8
                        Case <= 30.0#
                            dbl = 3.3
                        Case <= 44.0#
                            dbl = 3.3
                        Case <= 50.0#
                            dbl = 3.8
                        Case <= 58.0#
                            dbl = 4.3
                        Case <= 65.0#
                            dbl = 4.4
                        Case <= 75.0#
                            dbl = 4.9
                        Case <= 85.0#
                            dbl = 5.4
                        Case <= 95.0#
                            dbl = 5.4
                        Case <= 110.0#
                            dbl = 6.4
                        Case <= 130.0#
                            dbl = 7.4
                        Case <= 150.0#
                            dbl = 8.4
                        Case <= 170.0#
                            dbl = 9.4
                        Case <= 200.0#
                            dbl = 10.4
                        Case <= 230.0#
                            dbl = 11.4
                        Case <= 260.0#
                            dbl = 12.4
                        Case <= 290.0#
                            dbl = 12.4
                        Case <= 330.0#
                            dbl = 14.4
                        Case <= 380.0#
                            dbl = 15.4
                        Case <= 440.0#
                            dbl = 17.4
                        Case <= 500.0#
                            dbl = 19.5
                    End Select
                    Return dbl
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property dblKeyHeight(Keyseat As BoreKeyway, dblBore As Double, Inch As Single) As Double
        Get
            ' The width is looked up first because the ANSI square height is the width itself.
            ' Dividing by Inch here and multiplying by Inch at the end cancel, so a 0.25 wide key
            ' is 0.25 high.
            Dim dblTemp As Double = dblKeyWidth(Keyseat, dblBore, Inch)
            Dim dbl = 0.0#
            Select Case Keyseat
                Case BoreKeyway.Non_Standard
                    ' Non_Standard returns twice the stored depth at once, with no Inch scaling.
                    ' dblKeyOutside and colKeyway add half the height, so they add exactly the
                    ' stored depth.
                    Return dblKeyDepthE * 2
                Case BoreKeyway.ANSI_Square_Keyway
                    dbl = dblTemp / Inch
                Case BoreKeyway.ANSI_Rectangular_Keyway
                    ' ANSI rectangular heights come from their own table on the bore in inches.
                    ' Bores of 0.3125 or less, and bores over 11, leave 0.
                    Select Case (dblBore / Inch)
                        Case <= 0.4375
                            If dblBore / Inch > 0.3125 Then
                                dbl = 0.09375
                            End If
                        Case <= 0.5625
                            dbl = 0.09375
                        Case <= 0.875
                            dbl = 0.125
                        Case <= 1.25
                            dbl = 0.1875
                        Case <= 1.375
                            dbl = 0.25
                        Case <= 1.75
                            dbl = 0.25
                        Case <= 2.25
                            dbl = 0.375
                        Case <= 2.75
                            dbl = 0.4375
                        Case <= 3.25
                            dbl = 0.5
                        Case <= 3.75
                            dbl = 0.625
                        Case <= 4.5
                            dbl = 0.75
                        Case <= 5.5
                            dbl = 0.875
                        Case <= 6.5
                            dbl = 1.0
                        Case <= 7.5
                            dbl = 1.5
                        Case <= 9
                            dbl = 1.5
                        Case <= 11
                            dbl = 1.75
                    End Select
                Case BoreKeyway.British_Metric_Keyway
                    ' British Metric in inch units matches bore / Inch against the table, and the
                    ' result is scaled by Inch at the final Return.
                    If Units = ciUnits.Inches Then
                        Select Case (dblBore / Inch)
                            Case < 0.31496062992125984
                                If dblBore / Inch >= 0.2362204724409449 Then
                                    dbl = 0.07874015748031496
                                End If
                            Case <= 0.3937007874015748
                                dbl = 0.11023622047244094
                            Case <= 0.4724409448818898
                                dbl = 0.14173228346456693
                            Case <= 0.6692913385826772
                                dbl = 0.1811023622047244
                            Case <= 0.8661417322834646
                                dbl = 0.2204724409448819
                            Case <= 1.1811023622047245
                                dbl = 0.25984251968503935
                            Case <= 1.4960629921259843
                                dbl = 0.25984251968503935
                            Case <= 1.7322834645669292
                                dbl = 0.25984251968503935
                            Case <= 1.968503937007874
                                dbl = 0.2992125984251969
                            Case <= 2.283464566929134
                                dbl = 0.33858267716535434
                            Case <= 2.5590551181102366
                                dbl = 0.3464566929133859
                            Case <= 2.952755905511811
                                dbl = 0.38582677165354334
                            Case <= 3.346456692913386
                                dbl = 0.42519685039370086
                            Case <= 3.7401574803149606
                                dbl = 0.42519685039370086
                            Case <= 4.330708661417323
                                dbl = 0.5039370078740159
                            Case <= 5.118110236220473
                                dbl = 0.5826771653543308
                            Case <= 5.905511811023622
                                dbl = 0.6614173228346457
                            Case <= 6.692913385826772
                                dbl = 0.7401574803149606
                            Case <= 7.874015748031496
                                dbl = 0.8188976377952757
                            Case <= 9.05511811023622
                                dbl = 0.8976377952755906
                            Case <= 10.236220472440946
                                dbl = 0.9763779527559056
                            Case <= 11.41732283464567
                                dbl = 0.9763779527559056
                            Case <= 12.992125984251969
                                dbl = 1.1338582677165354
                            Case <= 14.960629921259843
                                dbl = 1.2125984251968505
                            Case <= 17.322834645669293
                                dbl = 1.3700787401574803
                            Case <= 19.68503937007874
                                dbl = 1.535433070866142
                        End Select
                    Else
                        ' In metric units the British table value is returned directly, skipping
                        ' the final * Inch. Example: a 25 bore gives 6.6, which Keyseat_Depth
                        ' pairs with a width of 8.
                        Select Case (dblBore)
                            Case < 8.0#
                                If dblBore / Inch >= 6.0# Then
                                    dbl = 2.0#
                                End If
                            Case <= 10.0#
                                dbl = 2.8
                            Case <= 12.0#
                                dbl = 3.6
                            Case <= 17.0#
                                dbl = 4.6
                            Case <= 22.0#
                                dbl = 5.6
                            Case <= 30.0#
                                dbl = 6.6
                            Case <= 38.0#
                                dbl = 6.6
                            Case <= 44.0#
                                dbl = 6.6
                            Case <= 50.0#
                                dbl = 7.6
                            Case <= 58.0#
                                dbl = 8.6
                            Case <= 65.0#
                                dbl = 8.8
                            Case <= 75.0#
                                dbl = 9.8
                            Case <= 85.0#
                                dbl = 10.8
                            Case <= 95.0#
                                dbl = 10.8
                            Case <= 110.0#
                                dbl = 12.8
                            Case <= 130.0#
                                dbl = 14.8
                            Case <= 150.0#
                                dbl = 16.8
                            Case <= 170.0#
                                dbl = 18.8
                            Case <= 200.0#
                                dbl = 20.8
                            Case <= 230.0#
                                dbl = 22.8
                            Case <= 260.0#
                                dbl = 24.8
                            Case <= 290.0#
                                dbl = 24.8
                            Case <= 330.0#
                                dbl = 28.8
                            Case <= 380.0#
                                dbl = 30.8
                            Case <= 440.0#
                                dbl = 34.8
                            Case <= 500.0#
                                dbl = 39.0#
                        End Select
                        Return dbl
                    End If
                Case BoreKeyway.DIN_6885_Keyway
                    ' DIN 6885 heights in inch units cover bores up to the 5.9055 limit; larger
                    ' bores leave 0 and return 0.
                    If Units = ciUnits.Inches Then
                        Select Case (dblBore / Inch)
                            Case < 0.31496062992125984
                                If dblBore >= 0.2755905511811024 Then
                                    dbl = 0.07874015748031496
                                End If
                            Case <= 0.3937007874015748
                                dbl = 0.11811023622047245
                            Case <= 0.4724409448818898
                                dbl = 0.15748031496062992
                            Case <= 0.6692913385826772
                                dbl = 0.1968503937007874
                            Case <= 0.8661417322834646
                                dbl = 0.2362204724409449
                            Case <= 1.1811023622047245
                                dbl = 0.2755905511811024
                            Case <= 1.7322834645669292
                                dbl = 0.31496062992125984
                            Case <= 1.968503937007874
                                dbl = 0.35433070866141736
                            Case <= 2.283464566929134
                                dbl = 0.3937007874015748
                            Case <= 2.5590551181102366
                                dbl = 0.4330708661417323
                            Case <= 2.952755905511811
                                dbl = 0.4724409448818898
                            Case <= 3.346456692913386
                                dbl = 0.5511811023622047
                            Case <= 3.7401574803149606
                                dbl = 0.5511811023622047
                            Case <= 4.330708661417323
                                dbl = 0.6299212598425197
                            Case <= 5.118110236220473
                                dbl = 0.7086614173228347
                            Case <= 5.905511811023622
                                dbl = 0.7874015748031497
                        End Select
                    Else
                        ' The metric DIN height table stops at 150, so larger bores return 0.
                        ' Example: a 40 bore passes <= 30 and stops at <= 44, giving 8.
                        Select Case (dblBore)
                            Case < 8.0#
                                If dblBore >= 7 Then
                                    dbl = 2.0#
                                End If
                            Case <= 10.0#
                                dbl = 3.0#
                            Case <= 12.0#
                                dbl = 4.0#
                            Case <= 17.0#
                                dbl = 5.0#
                            Case <= 22.0#
                                dbl = 6.0#
                            Case <= 30.0#
                                dbl = 7.0#
                            Case <= 44.0#
                                dbl = 8.0#
                            Case <= 50.0#
                                dbl = 9.0#
                            Case <= 58.0#
                                dbl = 10.0#
                            Case <= 65.0#
                                dbl = 11.0#
                            Case <= 75.0#
                                dbl = 12.0#
                            Case <= 85.0#
                                dbl = 14.0#
                            Case <= 95.0#
                                dbl = 14.0#
                            Case <= 110.0#
                                dbl = 16.0#
                            Case <= 130.0#
                                dbl = 18.0#
                            Case <= 150.0#
                                dbl = 20.0#
                        End Select
                        Return dbl
                    End If

            End Select

            ' Bore_only, the ANSI styles and the inch branches reach here. Bore_only never sets
            ' dbl, so it returns 0 for any bore.
            Return dbl * Inch
        End Get
    End Property

    Public ReadOnly Property dblKeyWidth(Keyseat As BoreKeyway, dblBore As Double, Inch As Single) As Double
        Get
            ' Same layout as dblKeyHeight: Non_Standard returns the stored width unscaled, inch
            ' tables are multiplied by Inch at the end, and the metric tables return at once.
            Dim dbl = 0.0#

            Select Case Keyseat
                Case BoreKeyway.Non_Standard
                    Return dblKeyWidthD
                Case BoreKeyway.ANSI_Square_Keyway, BoreKeyway.ANSI_Rectangular_Keyway
                    ' Both ANSI styles share one width table on the bore in inches. Example with
                    ' Inch = 1: a bore of 1.0 passes <= 0.875 and stops at <= 1.25, giving 0.25.
                    ' Bores under 0.3125 fail the inner test and give 0, and bores over 11 give 0.
                    Select Case (dblBore / Inch)
                        Case <= 0.4375
                            If dblBore / Inch >= 0.3125 Then
                                dbl = 0.09375
                            End If
                        Case <= 0.5625
                            dbl = 0.125
                        Case <= 0.875
                            dbl = 0.1875
                        Case <= 1.25
                            dbl = 0.25
                        Case <= 1.375
                            dbl = 0.312
                        Case <= 1.75
                            dbl = 0.375
                        Case <= 2.25
                            dbl = 0.5
                        Case <= 2.75
                            dbl = 0.625
                        Case <= 3.25
                            dbl = 0.75
                        Case <= 3.75
                            dbl = 0.875
                        Case <= 4.5
                            dbl = 1.0
                        Case <= 5.5
                            dbl = 1.25
                        Case <= 6.5
                            dbl = 1.5
                        Case <= 7.5
                            dbl = 1.75
                        Case <= 9
                            dbl = 2.0
                        Case <= 11
                            dbl = 2.5
                        Case > 11
                            dbl = 0.0#
                    End Select
                Case BoreKeyway.British_Metric_Keyway
                    If Units = ciUnits.Inches Then
                        ' Bores under the 0.2362 lower limit or over the top limit give a width of
                        ' 0, which then makes the keyway formulas use a zero width.
                        Select Case (dblBore / Inch)
                            Case < 0.31496062992125984 'this equates to 8mm
                                If dblBore / Inch >= 0.2362204724409449 Then
                                    dbl = 0.07874015748031496
                                End If
                            Case <= 0.3937007874015748
                                dbl = 0.11811023622047245
                            Case <= 0.4724409448818898
                                dbl = 0.15748031496062992
                            Case <= 0.6692913385826772
                                dbl = 0.1968503937007874
                            Case <= 0.8661417322834646
                                dbl = 0.2755905511811024
                            Case <= 1.1811023622047245
                                dbl = 0.31496062992125984
                            Case <= 1.4960629921259843 '38mm
                                dbl = 0.3937007874015748
                            Case <= 1.7322834645669292 '44mm
                                dbl = 0.4724409448818898
                            Case <= 1.968503937007874
                                dbl = 0.5511811023622047
                            Case <= 2.283464566929134
                                dbl = 0.6299212598425197
                            Case <= 2.5590551181102366
                                dbl = 0.7086614173228347
                            Case <= 2.952755905511811
                                dbl = 0.7874015748031497
                            Case <= 3.346456692913386
                                dbl = 0.8661417322834646
                            Case <= 3.7401574803149606
                                dbl = 0.984251968503937
                            Case <= 4.330708661417323
                                dbl = 1.1023622047244095
                            Case <= 5.118110236220473
                                dbl = 1.2598425196850394
                            Case <= 5.905511811023622
                                dbl = 1.4173228346456694
                            Case <= 6.692913385826772
                                dbl = 1.5748031496062993
                            Case <= 7.874015748031496
                                dbl = 1.7716535433070868
                            Case <= 9.05511811023622
                                dbl = 1.968503937007874
                            Case <= 10.236220472440946
                                dbl = 2.204724409448819
                            Case <= 11.41732283464567
                                dbl = 2.4803149606299213
                            Case <= 12.992125984251969
                                dbl = 2.7559055118110236
                            Case <= 14.960629921259843
                                dbl = 3.1496062992125986
                            Case <= 17.322834645669293
                                dbl = 3.5433070866141736
                            Case <= 19.68503937007874
                                dbl = 3.937007874015748
                            Case > 19.68503937007874  '500mm
                                dbl = 0.0#
                        End Select
                    Else
                        ' Metric British example: a 25 bore stops at <= 30 and gets 8, which with
                        ' the height of 6.6 is the pair used in the Keyseat_Depth example.
                        Select Case (dblBore)
                            Case < 8.0#
                                If dblBore >= 6.0# Then
                                    dbl = 2.0#
                                End If
                            Case <= 10.0#
                                dbl = 3.0#
                            Case <= 12.0#
                                dbl = 4.0#
                            Case <= 17.0#
                                dbl = 5.0#
                            Case <= 22.0#
                                dbl = 7.0#
                            Case <= 30.0#
                                dbl = 8.0#
                            Case <= 38.0#
                                dbl = 10.0#
                            Case <= 44.0#
                                dbl = 12.0#
                            Case <= 50.0#
                                dbl = 14.0#
                            Case <= 58.0#
                                dbl = 16.0#
                            Case <= 65.0#
                                dbl = 18.0#
                            Case <= 75.0#
                                dbl = 20.0#
                            Case <= 85.0#
                                dbl = 22.0#
                            Case <= 95.0#
                                dbl = 25.0#
                            Case <= 110.0#
                                dbl = 28.0#
                            Case <= 130.0#
                                dbl = 32.0#
                            Case <= 150.0#
                                dbl = 36.0#
                            Case <= 170.0#
                                dbl = 40.0#
                            Case <= 200.0#
                                dbl = 45.0#
                            Case <= 230.0#
                                dbl = 50.0#
                            Case <= 260.0#
                                dbl = 56.0#
                            Case <= 290.0#
                                dbl = 63.0#
                            Case <= 330.0#
                                dbl = 70.0#
                            Case <= 380.0#
                                dbl = 80.0#
                            Case <= 440.0#
                                dbl = 90.0#
                            Case <= 500.0#
                                dbl = 100.0#
                            Case > 500.0#
                                dbl = 0.0#
                        End Select
                        Return dbl
                    End If
                Case BoreKeyway.DIN_6885_Keyway
                    If Units = ciUnits.Inches Then
                        ' DIN widths in inch units stop at the 5.9055 limit; larger bores are set
                        ' to 0 explicitly.
                        Select Case (dblBore / Inch)
                            Case < 0.31496062992125984
                                If dblBore / Inch >= 0.2755905511811024 Then
                                    dbl = 0.07874015748031496
                                End If
                            Case <= 0.3937007874015748
                                dbl = 0.11811023622047245
                            Case <= 0.4724409448818898
                                dbl = 0.15748031496062992
                            Case <= 0.6692913385826772
                                dbl = 0.1968503937007874
                            Case <= 0.8661417322834646
                                dbl = 0.2362204724409449
                            Case <= 1.1811023622047245
                                dbl = 0.31496062992125984
                            Case <= 1.4960629921259843
                                dbl = 0.3937007874015748
                            Case <= 1.7322834645669292
                                dbl = 0.4724409448818898
                            Case <= 1.968503937007874
                                dbl = 0.5511811023622047
                            Case <= 2.283464566929134
                                dbl = 0.6299212598425197
                            Case <= 2.5590551181102366
                                dbl = 0.7086614173228347
                            Case <= 2.952755905511811
                                dbl = 0.7874015748031497
                            Case <= 3.346456692913386
                                dbl = 0.8661417322834646
                            Case <= 3.7401574803149606
                                dbl = 0.984251968503937
                            Case <= 4.330708661417323
                                dbl = 1.1023622047244095
                            Case <= 5.118110236220473
                                dbl = 1.2598425196850394
                            Case <= 5.905511811023622
                                dbl = 1.4173228346456694
                            Case > 5.905511811023622  '150mm
                                dbl = 0.0#
                        End Select
                    Else
                        ' The metric DIN widths follow the British ones except at the low end. Up
                        ' to 22 the DIN width is 6 where British gives 7, and DIN needs at least 7
                        ' below 8 where British accepts 6.
                        Select Case (dblBore)
                            Case < 8.0#
                                If dblBore >= 7.0# Then
                                    dbl = 2.0#
                                End If
                            Case <= 10.0#
                                dbl = 3.0#
                            Case <= 12.0#
                                dbl = 4.0#
                            Case <= 17.0#
                                dbl = 5.0#
                            Case <= 22.0#
                                dbl = 6.0#
                            Case <= 30.0#
                                dbl = 8.0#
                            Case <= 38.0#
                                dbl = 10.0#
                            Case <= 44.0#
                                dbl = 12.0#
                            Case <= 50.0#
                                dbl = 14.0#
                            Case <= 58.0#
                                dbl = 16.0#
                            Case <= 65.0#
                                dbl = 18.0#
                            Case <= 75.0#
                                dbl = 20.0#
                            Case <= 85.0#
                                dbl = 22.0#
                            Case <= 95.0#
                                dbl = 25.0#
                            Case <= 110.0#
                                dbl = 28.0#
                            Case <= 130.0#
                                dbl = 32.0#
                            Case <= 150.0#
                                dbl = 36.0#
                            Case > 150.0#
                                dbl = 0.0#
                        End Select
                        Return dbl
                    End If
            End Select

            Return dbl * Inch
        End Get
    End Property

    Public ReadOnly Property dblKeySetScrewSize(Keyseat As BoreKeyway, dblKeyWidth As Double, Inch As Single) As Double
        Get
            ' Picks a set screw size from the key width. The width is rounded to 5 decimals and
            ' tested against each limit in turn, so the first matching case wins. A case listing
            ' several items matches on any of them: a < test or an exact equality.
            Dim dbl = 0.0
            ' DblSSI turns the metric limits into model units. With Inch = 25.4 it is 1, so the
            ' limits stay as written; with Inch = 1 it is 25.4, so a limit of 2 becomes 0.0787.
            Dim DblSSI As Single = 25.4 / Inch
            Select Case Keyseat
                Case BoreKeyway.ANSI_Square_Keyway, BoreKeyway.ANSI_Rectangular_Keyway
                    ' Example with Inch = 1: a 0.25 wide key fails = 0.09375, < 0.125, < 0.1875 or
                    ' = 0.19, and < 0.25, then matches < 0.3125 and gets 0.375. The exact-equality
                    ' items compare the rounded width with products of Inch, so a width off in the
                    ' fifth decimal misses them.
                    Select Case Math.Round(dblKeyWidth, 5)
                        Case = (0.09375 * Inch)
                            dbl = 0.19 'actual set screw
                        Case < (0.125 * Inch)
                            dbl = 0.19
                        Case < (0.1875 * Inch), (0.19 * Inch)
                            dbl = 0.25
                        Case < (0.25 * Inch)
                            dbl = 0.3125
                        Case < (0.3125 * Inch), (0.375 * Inch)
                            dbl = 0.375
                        Case < (0.5 * Inch), (0.625 * Inch)
                            dbl = 0.5
                        Case < (0.75 * Inch)
                            dbl = 0.625
                        Case < (0.875 * Inch), (1 * Inch)
                            dbl = 0.75
                        Case < (1.25 * Inch)
                            dbl = 0.875
                        Case < (1.5 * Inch), (1.75 * Inch), (2 * Inch)
                            dbl = 1.0
                    End Select
                Case BoreKeyway.British_Metric_Keyway, BoreKeyway.DIN_6885_Keyway
                    ' Metric results are written as millimetres over 25.4 and scaled by Inch on
                    ' return. Example with Inch = 25.4: an 8 wide key fails every case up to < 8,
                    ' matches < 10, and returns 10 / 25.4 * 25.4 = 10.
                    Select Case Math.Round(dblKeyWidth, 5)
                        Case = 2 / DblSSI
                            dbl = 2.5 / 25.4
                        Case < 3 / DblSSI
                            dbl = 3.5 / 25.4
                        Case < 4 / DblSSI
                            dbl = 5 / 25.4
                        Case < 5 / DblSSI
                            dbl = 6 / 25.4
                        Case < 6 / DblSSI
                            dbl = 8 / 25.4
                        Case < 8 / DblSSI
                            dbl = 8 / 25.4
                        Case < 10 / DblSSI
                            dbl = 10 / 25.4
                        Case < 12 / DblSSI
                            dbl = 12 / 25.4
                        Case < 14 / DblSSI
                            dbl = 12 / 25.4
                        Case < 16 / DblSSI
                            dbl = 12 / 25.4
                        Case < 18 / DblSSI
                            dbl = 12 / 25.4
                        Case < 20 / DblSSI
                            dbl = 16 / 25.4
                        Case < 22 / DblSSI
                            dbl = 16 / 25.4
                        Case < 25 / DblSSI
                            dbl = 18 / 25.4
                        Case < 28 / DblSSI
                            dbl = 18 / 25.4
                        Case < 32 / DblSSI
                            dbl = 18 / 25.4
                        Case < 36 / DblSSI
                            dbl = 20 / 25.4
                        Case < 40 / DblSSI
                            dbl = 20 / 25.4
                        Case < 45 / DblSSI
                            dbl = 24 / 25.4
                        Case < 50 / DblSSI
                            dbl = 24 / 25.4
                        Case < 56 / DblSSI
                            dbl = 24 / 25.4
                        Case < 63 / DblSSI
                            dbl = 24 / 25.4
                        Case < 70 / DblSSI
                            dbl = 24 / 25.4
                        Case < 80 / DblSSI
                            dbl = 24 / 25.4
                        Case < 90 / DblSSI
                            dbl = 24 / 25.4
                        Case < 100 / DblSSI
                            dbl = 24 / 25.4
                    End Select
            End Select

            ' Bore_only, Non_Standard and widths past the last limit leave dbl at 0 and return 0.
            Return dbl * Inch
        End Get
    End Property

    ''' <summary>
    ''' Values start at 1, so 0 is not a member; the Keyway getter maps 0 to Bore_only. Reordering
    ''' or inserting members would change the numbers colKeyway matches.
    ''' </summary>
    Public Enum BoreKeyway
        Bore_only = 1
        ANSI_Square_Keyway
        ANSI_Rectangular_Keyway
        British_Metric_Keyway
        DIN_6885_Keyway
        Non_Standard
    End Enum

#End Region

#Region "Bore Drawing Entities"

    Public ReadOnly Property colHubRevolveEntities(Index As Short, dblMid As Double) As Collection
        Get
            ' Returns Nothing, not an empty collection, when the side has no hub: a diameter under
            ' 0.001, or a projection that rounds to 0 at three decimals. Callers must test for
            ' Nothing. Reading these properties also refreshes the hub warning slots for this
            ' side.
            If dblHubDiameterSide(Index) < 0.001 Or Math.Round(dblHubProjectionSide(Index), 3) = 0.0# Then Return Nothing
            Dim O As New Collection
            Dim intSide = 1
            Dim intDirection = 1
            ' intSide mirrors every X for side 2, so both hubs come from the same code.
            ' intDirection flips the fillet offsets when the projection is negative. dblMid is the
            ' X at which the hub starts.
            If Index = 2 Then intSide = -1
            If dblHubProjectionSide(Index) < 0 Then intDirection = -1
            Dim L As New LineCI
            Dim A As New ArcByCSECI
            ' With a fillet, the collection holds six entities: arc, outer line, chamfer line, end
            ' face, axis line and component-face line. Without one it holds four lines.
            If dblHubFilletSide(Index) > 0.0# Then
                O.Add(New ArcByCSECI, , , )
                A = O(O.Count)
                ' Example for side 1 with dblMid 10, diameter 40, projection 15 and fillet 2: the
                ' arc runs from (10, 22) to (12, 20) about (12, 22), a quarter circle joining the
                ' component face to the hub's outer surface.
                A.Xs = intSide * (dblMid + 0)
                A.Ys = dblHubFilletSide(Index) + dblHubDiameterSide(Index) / 2
                A.Xe = intSide * (dblMid + dblHubFilletSide(Index) * intDirection)
                A.Ye = dblHubDiameterSide(Index) / 2
                A.Xc = intSide * (dblMid + dblHubFilletSide(Index) * intDirection)
                A.Yc = dblHubFilletSide(Index) + dblHubDiameterSide(Index) / 2
                ' Direction is the product of the side and projection signs, so the arc keeps a
                ' consistent sense when the profile is mirrored or reversed.
                A.Direction = intSide * intDirection
                A(0) = EntitiesCI.DimensionOrient.Diameter
                A.DimensionName(0) = "HubFillet" & Index.ToString

            End If
            O.Add(New LineCI, , , )
            L = O(O.Count)
            L.Xs = intSide * (dblMid + dblHubFilletSide(Index) * intDirection)
            L.Ys = dblHubDiameterSide(Index) / 2
            ' The outer line stops one fillet short of the hub end to leave room for the chamfer.
            ' In the example it runs from (12, 20) to (23, 20).
            L.Xe = intSide * (dblMid + dblHubProjectionSide(Index) - dblHubFilletSide(Index) * intDirection)
            L.Ye = dblHubDiameterSide(Index) / 2
            L.Restraint(0) = EntitiesCI.Restraints.Horizontal
            L(0) = EntitiesCI.DimensionOrient.Vertical
            L.DimensionPartner(0) = -1
            L.DimensionName(0) = "HubRadius" & Index.ToString
            ' Each dimension's text position is set at twice the line's end point.
            L.DimX(0) = L.Xe * 2
            L.DimY(0) = L.Ye * 2
            L(1) = EntitiesCI.DimensionOrient.Tangent
            L.DimensionPartner(1) = 1
            If dblHubFilletSide(Index) > 0.0# Then
                O.Add(New LineCI, , , )
                L = O(O.Count)
                ' The chamfer uses the fillet value for both legs, running from (23, 20) to (25,
                ' 18) in the example.
                L.Xs = intSide * (dblMid + dblHubProjectionSide(Index) - dblHubFilletSide(Index) * intDirection)
                L.Ys = dblHubDiameterSide(Index) / 2
                L.Xe = intSide * (dblMid + dblHubProjectionSide(Index))
                L.Ye = dblHubDiameterSide(Index) / 2 - dblHubFilletSide(Index)
                L(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                L.DimensionName(0) = "HubChamferX" & Index.ToString
                L(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                L.DimensionName(1) = "HubChamferY" & Index.ToString
            End If
            O.Add(New LineCI, , , )
            L = O(O.Count)
            ' The hub end face drops from the chamfer's foot to the axis, (25, 18) to (25, 0) in
            ' the example. Without a fillet it starts at the full radius.
            L.Xs = intSide * (dblMid + dblHubProjectionSide(Index))
            L.Ys = dblHubDiameterSide(Index) / 2 - dblHubFilletSide(Index)
            L.Xe = intSide * (dblMid + dblHubProjectionSide(Index))
            L.Ye = 0.0#
            L.Restraint(0) = EntitiesCI.Restraints.Vertical
            L(0) = EntitiesCI.DimensionOrient.Horizontal
            L.DimensionPartner(0) = 0
            L.DimensionName(0) = "HubFace" & Index.ToString
            L.DimX(0) = L.Xe * 2
            L.DimY(0) = L.Ye * 2
            O.Add(New LineCI, , , )
            L = O(O.Count)
            ' Closes the profile along the axis back to dblMid; only this line carries the Fixed
            ' restraint.
            L.Xs = intSide * (dblMid + dblHubProjectionSide(Index))
            L.Ys = 0
            L.Xe = intSide * (dblMid + 0)
            L.Ye = 0
            L.Restraint(0) = EntitiesCI.Restraints.Horizontal
            L.Restraint(1) = EntitiesCI.Restraints.Fixed
            O.Add(New LineCI, , , )
            L = O(O.Count)
            ' The component-face line rises to radius plus fillet, where the arc starts. The
            ' tangent relation is added only when a fillet, and so the arc, exists.
            L.Xs = intSide * (dblMid + 0)
            L.Ys = 0
            L.Xe = intSide * (dblMid + 0)
            L.Ye = dblHubFilletSide(Index) + dblHubDiameterSide(Index) / 2
            L.Restraint(0) = EntitiesCI.Restraints.Vertical
            L(0) = EntitiesCI.DimensionOrient.Horizontal
            L.DimensionPartner(0) = 0
            L.DimensionName(0) = "HubComponentFace" & Index.ToString
            L.DimX(0) = L.Xe * 2
            L.DimY(0) = L.Ye * 2
            If dblHubFilletSide(Index) > 0.0# Then
                L(1) = EntitiesCI.DimensionOrient.Tangent
                L.DimensionPartner(1) = 5
            End If
            Return O

        End Get
    End Property

    Public ReadOnly Property colBoreCutRevolveEntities(s As Object, intWorm As Short) As Collection
        Get
            Dim L As New LineCI
            Dim O As New Collection
            ' The chamfer's sign is changed below for some layouts; only its absolute value is
            ' used for heights.
            Dim dblChamfer As Double = s.dblBoreChamfer
            Dim blnCalcBore As Boolean = False


            'see if the bore is smaller than the bushing
            Dim dblOD As Double = s.Bushing.dblOD(s.Mounting_Split_Taper_Bushing, s.Inch)
            ' dblBore holds the bushing bore radius, and dblBoreMouse, set below, holds the radius
            ' at the other end. That radius is reduced by the bore length times tan(taper).
            Dim dblBore As Double = s.Bushing.dblBushingBore(s.Mounting_Split_Taper_Bushing, s.Inch) / 2
            '############################### get dblBore ############################################

            Dim dblBoreMouse = 0.0#
            Dim dblTaperA As Double = s.Bushing.dblTapperAngleRad(s.Mounting_Split_Taper_Bushing)

            Dim sngDirection As Short = 1
            Dim dblFlange As Double
            Dim dblUnderCutL As Double
            ' Each branch sets dblUnderCutL and dblFlange, the X of the two bore ends. Where
            ' needed it negates dblChamfer so that both chamfer lines point toward the middle of
            ' the bore.
            If TypeOf s Is Bevel Then
                Dim B As Bevel = s
                sngDirection = 1
                If B.dblWeb < 0.001 Then
                    dblUnderCutL = B.dblApexToFace
                Else
                    dblUnderCutL = B.dblMountingDistance - B.dblHubProjectionSide(1) - B.dblWeb
                End If
                dblFlange = B.dblMountingDistance
                ' For a Bevel, one end is where dblSide1's Bevel formula puts it and the other is
                ' at the mounting distance.
                dblBoreMouse = dblBore - (dblUnderCutL - dblFlange) * Math.Tan(dblTaperA)
                dblChamfer = -dblChamfer

            ElseIf TypeOf s Is Spur Then
                Dim O1 As Spur = s
                ' A face-type spur uses the rack pitch depth, rather than half the face width,
                ' when placing the two ends.
                If O1.External_Internal_Rack = Spur.ExternalInternalRack.Face Then
                    If s.Mounting_Bushing_Side = BushingSide.Bushing_on_1st_Side Then
                        sngDirection = -1
                        dblUnderCutL = s.dblHubProjectionSide(1) + O1.dblPitchDepthRack
                        dblFlange = -(s.dblHubProjectionSide(2) - (O1.dblPitchDepthRack / 2))
                        dblBoreMouse = dblBore - (dblUnderCutL - dblFlange) * Math.Tan(dblTaperA)
                    Else
                        sngDirection = 1
                        dblUnderCutL = -(s.dblHubProjectionSide(2) + (s.dblFaceWidth / 2))
                        dblFlange = s.dblHubProjectionSide(1) + (s.dblFaceWidth / 2)
                        dblBoreMouse = dblBore - (-dblUnderCutL + dblFlange) * Math.Tan(dblTaperA)
                        dblChamfer = -dblChamfer
                    End If
                Else
                    If s.Mounting_Bushing_Side = BushingSide.Bushing_on_1st_Side Then
                        sngDirection = -1
                        dblUnderCutL = s.dblHubProjectionSide(1) + (s.dblFaceWidth / 2)
                        dblFlange = -(s.dblHubProjectionSide(2) + (s.dblFaceWidth / 2))
                        ' Example with the bushing on side 1: projections 5 and 5, face width 20
                        ' and a bushing bore of 30 give ends at 15 and -15 and a radius of 15.
                        ' With tan(taper) = 0.05, the mouth radius is 15 - 30 * 0.05 = 13.5.
                        dblBoreMouse = dblBore - (dblUnderCutL - dblFlange) * Math.Tan(dblTaperA)
                    Else
                        sngDirection = 1
                        dblUnderCutL = -(s.dblHubProjectionSide(2) + (s.dblFaceWidth / 2))
                        dblFlange = s.dblHubProjectionSide(1) + (s.dblFaceWidth / 2)
                        dblBoreMouse = dblBore - (-dblUnderCutL + dblFlange) * Math.Tan(dblTaperA)
                        dblChamfer = -dblChamfer
                    End If
                End If
            Else
                If s.Mounting_Bushing_Side = BushingSide.Bushing_on_1st_Side Then
                    sngDirection = -1
                    dblUnderCutL = s.dblHubProjectionSide(1) + (s.dblFaceWidth / 2)
                    dblFlange = -(s.dblHubProjectionSide(2) + (s.dblFaceWidth / 2))
                    dblBoreMouse = dblBore - (dblUnderCutL - dblFlange) * Math.Tan(dblTaperA)
                Else
                    sngDirection = 1
                    ' With the bushing on side 2, the positive end is side 1. Both ends swap sign,
                    ' the length becomes -dblUnderCutL + dblFlange, and the chamfer is negated so
                    ' it still points inward.
                    dblUnderCutL = -(s.dblHubProjectionSide(2) + (s.dblFaceWidth / 2))
                    dblFlange = s.dblHubProjectionSide(1) + (s.dblFaceWidth / 2)
                    dblBoreMouse = dblBore - (-dblUnderCutL + dblFlange) * Math.Tan(dblTaperA)
                    dblChamfer = -dblChamfer
                End If
            End If


            If intWorm = 0 Or intWorm = 1 Then
                ' For the main bore (intWorm 0 or 1), a zero bushing bore means a straight cut at
                ' the component's own bore. Both radii become dblBore(s) / 2, so the taper line is
                ' horizontal; a 25 bore gives 12.5 at each end.
                If dblBoreMouse = 0.00001 Or dblBore = 0 Then
                    dblBore = s.dblBore(s) / 2
                    dblBoreMouse = dblBore
                Else
                    'set the bore cut to true.  only cut the bore if current bushing ID is smaller than bushing
                    blnCalcBore = True
                End If
            Else


                ' Other intWorm values use the worm: the ends sit at plus and minus half the worm
                ' length, and the worm bore is used when there is no bushing bore.
                dblUnderCutL = s.dblWormLength / 2
                dblFlange = -dblUnderCutL

                If dblBore = 0 Or dblBoreMouse = 0 Then
                    dblBore = s.dblWormBore / 2
                    dblBoreMouse = dblBore
                Else
                    'set the bore cut to true.  only cut the bore if current bushing ID is smaller than bushing
                    blnCalcBore = True
                End If
            End If

            ' A zero radius at either end yields an empty collection, not Nothing.
            If dblBore = 0 Or dblBoreMouse = 0 Then
                'do not draw bore since it exceeds the size of the bushing
            Else
                ' The profile runs along the axis from dblFlange to dblUnderCutL, up that end to
                ' radius plus |chamfer|, along the taper to the flange end, and back down to the
                ' axis. Chamfers add two lines, giving six instead of four.
                O.Add(New LineCI, , , )
                L = O(O.Count)
                L.Xs = dblFlange
                L.Ys = 0
                L.Xe = dblUnderCutL
                L.Ye = 0
                L.Restraint(0) = EntitiesCI.Restraints.Horizontal
                L.Restraint(1) = EntitiesCI.Restraints.Fixed
                O.Add(New LineCI, , , )
                L = O(O.Count)
                L.Xs = dblUnderCutL
                L.Ys = 0
                L.Xe = dblUnderCutL
                L.Ye = dblBore + Math.Abs(dblChamfer)
                L.Restraint(0) = EntitiesCI.Restraints.Vertical
                L(0) = EntitiesCI.DimensionOrient.Horizontal
                L.DimensionPartner(0) = 0
                L.DimensionName(0) = "BoreSide1"

                L.DimX(0) = L.Xe * 0.5
                L.DimY(0) = L.Ye * 0.5
                L(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                L.DimensionName(1) = "TaperSide1"
                L.DimX(1) = L.Xe * 2
                L.DimY(1) = L.Ye * 0.5
                If Not dblChamfer = 0 Then
                    O.Add(New LineCI, , , )
                    L = O(O.Count)
                    L.Xs = dblUnderCutL
                    L.Ys = dblBore + Math.Abs(dblChamfer)
                    ' Xe = dblUnderCutL - dblChamfer moves inward whichever sign the branch gave
                    ' the chamfer. In the side-1 example with chamfer 1, the line runs from (15,
                    ' 16) to (14, 15).
                    L.Xe = dblUnderCutL - dblChamfer
                    L.Ye = dblBore
                    L(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                    L.DimensionName(0) = "Chamfer1X"
                    L(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                    L.DimensionName(1) = "Chamfer1Y"
                    L.DimX(0) = L.Xe * 1
                    L.DimY(0) = L.Ye * 2
                    L.DimX(1) = L.Xe * 2
                    L.DimY(1) = L.Ye * 1.2
                End If
                O.Add(New LineCI, , , )
                L = O(O.Count)
                ' The taper line joins the two chamfer feet, from (14, 15) to (-14, 13.5) in the
                ' example.
                L.Xs = dblUnderCutL - dblChamfer
                L.Ys = dblBore
                L.Xe = dblFlange + dblChamfer
                L.Ye = dblBoreMouse

                If Not dblChamfer = 0 Then
                    O.Add(New LineCI, , , )
                    L = O(O.Count)
                    ' The second chamfer mirrors the first at the mouth radius, from (-14, 13.5)
                    ' to (-15, 14.5) in the example.
                    L.Xs = dblFlange + dblChamfer
                    L.Ys = dblBoreMouse
                    L.Xe = dblFlange
                    L.Ye = dblBoreMouse + Math.Abs(dblChamfer)
                    L(0) = EntitiesCI.DimensionOrient.Perpendicular
                    L.DimensionPartner(0) = 2
                    L(1) = EntitiesCI.DimensionOrient.Equal
                    L.DimensionPartner(1) = 2
                End If

                O.Add(New LineCI, , , )
                L = O(O.Count)
                ' The closing vertical starts at the mouth radius plus |chamfer|, so it meets the
                ' second chamfer's end, or the taper's end when there is no chamfer.
                L.Xs = dblFlange
                L.Ys = dblBoreMouse + Math.Abs(dblChamfer)
                L.Xe = dblFlange
                L.Ye = 0
                L.Restraint(0) = EntitiesCI.Restraints.Vertical
                L(0) = EntitiesCI.DimensionOrient.Horizontal
                L.DimensionPartner(0) = 0
                L.DimensionName(0) = "BoreSide2"
                L.DimX(0) = L.Xs * 0.5
                L.DimY(0) = L.Ys * 0.5
                L(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                L.DimensionName(1) = "TaperSide2"
                L.DimX(1) = L.Xe * 2
                L.DimY(1) = L.Ye * 0.5
            End If
            Return O

        End Get
    End Property

    Public ReadOnly Property colBushingRevolveEntities(s As Object) As Collection
        Get
            Dim O As New Collection

            ' All sizes come from the Bushing lookups for the current style, in model units
            ' through Inch.
            Dim dblUnderCutWidth As Double = s.Bushing.dblUnderCutWidth(s.Mounting_Split_Taper_Bushing, s.Inch)
            Dim dblFillet As Double = s.Bushing.dblFillet(s.Mounting_Split_Taper_Bushing, s.Inch)
            Dim dblOD As Double = s.Bushing.dblOD(s.Mounting_Split_Taper_Bushing, s.Inch)
            Dim dblBushOD As Double = s.Bushing.dblBushingBore(s.Mounting_Split_Taper_Bushing, s.Inch)

            Dim sngDirection As Short = 1
            Dim dblMidSideOffset As Double = 0
            ' A bushing bore of 0 returns an empty collection before any line is built.
            If dblBushOD = 0 Then Return O
            ' dblFillOffset is the bushing bore less two fillets. Half of it is the height at
            ' which the flange profile crosses the undercut.
            Dim dblFillOffset As Double = dblBushOD - (dblFillet * 2)
            Dim dblSmallEnd As Double = s.Bushing.dblSmallEnd(s.Mounting_Split_Taper_Bushing, s.Inch)
            Dim dblFlange As Double = s.Bushing.dblFlangeThickness(s.Mounting_Split_Taper_Bushing, s.Inch)
            ' The undercut offset is the bushing length less the flange thickness and the undercut
            ' width; for example, a length of 50, a flange of 10 and an undercut of 3 give 37.
            Dim dblHubUnderCutOffset As Double = s.Bushing.dblLength(s.Mounting_Split_Taper_Bushing, s.Inch) - dblFlange - dblUnderCutWidth
            ' dblMidSideOffset is the X of the component face on the bushing side: hub projection
            ' plus half the face width. sngDirection -1 mirrors every X for side 1. Example: a
            ' projection of 5 and a face width of 20 give 15.
            If s.Mounting_Bushing_Side = BushingSide.Bushing_on_1st_Side Then
                sngDirection = -1
                dblMidSideOffset = s.dblHubProjectionSide(1) + (s.dblFaceWidth / 2)
            Else
                sngDirection = 1
                dblMidSideOffset = s.dblHubProjectionSide(2) + (s.dblFaceWidth / 2)
            End If
            Dim L1 As New LineCI
            ' Styles ordered at or after B_Bushing in MountingStyle get a flange profile. It is a
            ' vertical line from the axis at the flange's back, corners cut by the fillet at OD /
            ' 2, then a step down to dblFillOffset / 2 and across the undercut to the face.
            ' Earlier styles get only a vertical line at the face up to dblBushOD / 2.
            If s.Mounting_Split_Taper_Bushing >= Bushing.MountingStyle.B_Bushing_0_500_to_1_938_Bore Then
                O.Add(New LineCI, , , )
                L1 = O(O.Count)
                L1.Xs = (-dblMidSideOffset - dblUnderCutWidth - dblFlange) * sngDirection
                L1.Ys = 0
                L1.Xe = (-dblMidSideOffset - dblUnderCutWidth - dblFlange) * sngDirection
                L1.Ye = ((dblOD / 2) - dblFillet)
                L1.Restraint(0) = EntitiesCI.Restraints.Vertical
                L1(0) = EntitiesCI.DimensionOrient.Horizontal
                L1.DimensionPartner(0) = 0
                O.Add(New LineCI, , , )
                L1 = O(O.Count)
                L1.Xs = (-dblMidSideOffset - dblUnderCutWidth - dblFlange) * sngDirection
                L1.Ys = ((dblOD / 2) - dblFillet)
                L1.Xe = (-dblMidSideOffset - dblUnderCutWidth - dblFlange + dblFillet) * sngDirection
                L1.Ye = (dblOD / 2)
                O.Add(New LineCI, , , )
                L1 = O(O.Count)
                L1.Xs = (-dblMidSideOffset - dblUnderCutWidth - dblFlange + dblFillet) * sngDirection
                L1.Ys = (dblOD / 2)
                L1.Xe = (-dblMidSideOffset - dblUnderCutWidth - dblFillet) * sngDirection
                L1.Ye = (dblOD / 2)
                L1.Restraint(0) = EntitiesCI.Restraints.Horizontal
                O.Add(New LineCI, , , )
                L1 = O(O.Count)
                L1.Xs = (-dblMidSideOffset - dblUnderCutWidth - dblFillet) * sngDirection
                L1.Ys = (dblOD / 2)
                L1.Xe = (-dblMidSideOffset - dblUnderCutWidth) * sngDirection
                L1.Ye = ((dblOD / 2) - dblFillet)
                O.Add(New LineCI, , , )
                L1 = O(O.Count)
                L1.Xs = (-dblMidSideOffset - dblUnderCutWidth) * sngDirection
                L1.Ys = ((dblOD / 2) - dblFillet)
                L1.Xe = (-dblMidSideOffset - dblUnderCutWidth) * sngDirection
                L1.Ye = (dblFillOffset / 2)
                L1.Restraint(0) = EntitiesCI.Restraints.Vertical
                O.Add(New LineCI, , , )
                L1 = O(O.Count)
                L1.Xs = (-dblMidSideOffset - dblUnderCutWidth) * sngDirection
                L1.Ys = (dblFillOffset / 2)
                L1.Xe = (-dblMidSideOffset) * sngDirection
                L1.Ye = (dblFillOffset / 2)
                L1.Restraint(0) = EntitiesCI.Restraints.Horizontal
                O.Add(New LineCI, , , )
                L1 = O(O.Count)
                L1.Xs = (-dblMidSideOffset) * sngDirection
                L1.Ys = (dblFillOffset / 2)
                L1.Xe = (-dblMidSideOffset) * sngDirection
                L1.Ye = (dblBushOD / 2)
                L1.Restraint(0) = EntitiesCI.Restraints.Vertical
            Else
                O.Add(New LineCI, , , )
                L1 = O(O.Count)
                L1.Xs = (-dblMidSideOffset) * sngDirection
                L1.Ys = 0
                L1.Xe = (-dblMidSideOffset) * sngDirection
                L1.Ye = (dblBushOD / 2)
                L1.Restraint(0) = EntitiesCI.Restraints.Vertical
            End If
            ' Both kinds continue with the taper from (face, bushing bore / 2) to the small end at
            ' the undercut offset, then down to the axis and back along it.
            O.Add(New LineCI, , , )
            L1 = O(O.Count)
            L1.Xs = (-dblMidSideOffset) * sngDirection
            L1.Ys = (dblBushOD / 2)
            L1.Xe = (dblHubUnderCutOffset - dblMidSideOffset) * sngDirection
            L1.Ye = (dblSmallEnd / 2)
            O.Add(New LineCI, , , )
            L1 = O(O.Count)
            L1.Xs = (dblHubUnderCutOffset - dblMidSideOffset) * sngDirection
            L1.Ys = (dblSmallEnd / 2)
            L1.Xe = (dblHubUnderCutOffset - dblMidSideOffset) * sngDirection
            L1.Ye = 0
            L1.Restraint(0) = EntitiesCI.Restraints.Vertical
            O.Add(New LineCI, , , )
            L1 = O(O.Count)
            L1.Xs = (dblHubUnderCutOffset - dblMidSideOffset) * sngDirection
            L1.Ys = 0
            L1.Xe = (-dblUnderCutWidth - dblFlange - dblMidSideOffset) * sngDirection
            L1.Ye = 0
            L1.Restraint(0) = EntitiesCI.Restraints.Horizontal
            Return O

        End Get
    End Property

    Public ReadOnly Property colBushingKeyway(objCom As Object, intWorm As Short) As Collection
        Get
            Dim O As New Collection
            Dim L As New LineCI
            Dim dblKeyWid As Single = 0

            Return Nothing
        End Get
    End Property

    Public ReadOnly Property colKeyway(objCom As Object, intWorm As Short) As Collection
        Get

            Dim O As New Collection
            Dim L As New LineCI
            Dim dblKeyOut As Double
            Dim dblKeyIn As Double
            Dim dblBoreKey As Double

            Dim sngKeyAngle As Single = 0.0

            ' intWorm 0 or 1 reads Keyway and 2 reads Keyway_Worm; any other value, or Bore_only,
            ' returns an empty collection.
            Dim blnExecuteKeyWay As Boolean = False
            Select Case intWorm
                Case 0, 1
                    If objCom.Keyway <> BoreKeyway.Bore_only Then
                        blnExecuteKeyWay = True
                    End If
                Case 2
                    If objCom.Keyway_Worm <> BoreKeyway.Bore_only Then
                        blnExecuteKeyWay = True
                    End If
            End Select
            Dim dblKeyWidth As Double
            Dim dblKeyHt As Double


            If blnExecuteKeyWay Then
                If intWorm = 0 Or intWorm = 1 Then
                    dblKeyHt = objCom.dblKeyHeight(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch)
                    dblKeyWidth = objCom.dblKeyWidth(objCom.Keyway, objCom.dblBore(objCom), objCom.Inch)
                    dblBoreKey = dblBore(objCom)

                ElseIf intWorm = 2 Then
                    dblKeyHt = objCom.dblKeyHeight(objCom.Keyway_Worm, objCom.dblWormBore, objCom.Inch)
                    dblKeyWidth = objCom.dblKeyWidth(objCom.Keyway_Worm, objCom.dblWormBore, objCom.Inch)
                    dblBoreKey = objCom.dblWormBore
                End If


                ' X is measured outward from the axis along the key's centre line, and Y across
                ' it. dblKeyoutsideX and dblKeyOutside give the outer face; dblKeyIn and dblKeyOut
                ' give the inner corners, which every branch sets equal.
                Dim dblKeyoutsideX As Double
                Dim dblKeyOutside As Double
                ' Cases 4 and 5 are the numeric values of British_Metric_Keyway and
                ' DIN_6885_Keyway. The choice follows Keyway_Worm when intWorm is 2.
                Select Case CShort(If(intWorm = 2, objCom.Keyway_Worm, objCom.Keyway))

                    Case 4  'British Metric
                        ' British Metric puts the outer face half a key height beyond the bore
                        ' radius. Metric example, bore 25 and height 6.6: 12.5 + 3.3 = 15.8, with
                        ' the inner corners at 9.2.
                        Dim dblYcenter As Double = dblKeyHt / 2 + dblBoreKey / 2
                        dblKeyoutsideX = dblYcenter
                        dblKeyIn = dblKeyoutsideX - dblKeyHt
                        dblKeyOut = dblKeyoutsideX - dblKeyHt
                        dblKeyOutside = dblKeyoutsideX

                    Case 5  'DIN 6885 Parallel key
                        ' DIN 6885 puts the outer face at the bore radius plus the hub depth, with
                        ' the inner corners one full key height below it.
                        dblKeyoutsideX = dblBoreKey / 2 + dblKeyHeightDIN6885t2(BoreKeyway.DIN_6885_Keyway, dblBoreKey, Inch)
                        dblKeyIn = dblKeyoutsideX - dblKeyHt
                        dblKeyOut = dblKeyIn
                        dblKeyOutside = dblKeyoutsideX
                    Case Else
                        ' Other standards find where the key sides cut the bore circle and add
                        ' half the height. Example with Inch = 1, ANSI square and bore 1: width
                        ' and height are 0.25, sqrt(0.25 - 0.015625) = 0.4841, so the outer face
                        ' is at 0.6091 and the inner corners at 0.3591.
                        dblKeyoutsideX = Math.Sqrt((dblBoreKey / 2) ^ 2 - ((dblKeyWidth / 2) ^ 2)) + dblKeyHt / 2
                        dblKeyIn = dblKeyoutsideX - dblKeyHt
                        dblKeyOut = dblKeyIn
                        dblKeyOutside = dblKeyoutsideX
                End Select
                ' The four corners are (outer, W/2), (inner, W/2), (inner, -W/2) and (outer,
                ' -W/2); the sides below join them in that order and close the rectangle.
                Dim dblKeyOutsideY As Double = dblKeyWidth / 2

                Dim dblKeyInsideY As Double = dblKeyWidth / 2

                Dim dblKeyOutSideOutside As Double = -dblKeyWidth / 2
                Dim dblKeyOutsideInside As Double = -dblKeyWidth / 2
                If objCom.Keyway_Position = KeywayPos.On_Tooth_Center Then

                    ' On_Tooth_Center turns the keyway by half a tooth pitch, pi divided by the
                    ' tooth count (pi/20 for 20 teeth). That is divided by DegToRad before being
                    ' passed to RotatePointDBL with each corner and the origin.
                    sngKeyAngle = ((Math.PI / objCom.intNumberOfTeeth) / DegToRad)
                    RotatePointDBL(dblKeyoutsideX, dblKeyOutsideY, 0, 0, sngKeyAngle)
                    RotatePointDBL(dblKeyIn, dblKeyInsideY, 0, 0, sngKeyAngle)
                    RotatePointDBL(dblKeyOut, dblKeyOutSideOutside, 0, 0, sngKeyAngle)
                    RotatePointDBL(dblKeyOutside, dblKeyOutsideInside, 0, 0, sngKeyAngle)
                End If

                ' A construction line from the origin along the unrotated X axis, to twice the
                ' outer X, comes first and carries the Fixed restraint; the four keyway sides
                ' follow it.
                O.Add(New LineCI, , , )
                L = O(O.Count)

                L.Xs = 0
                L.Ys = 0
                L.Xe = dblKeyoutsideX * 2
                L.Ye = 0

                L.Restraint(0) = EntitiesCI.Restraints.Horizontal
                L.Restraint(1) = EntitiesCI.Restraints.Fixed
                L.Construction = True
                O.Add(New LineCI, , , )
                L = O(O.Count)
                L.Xs = dblKeyoutsideX
                L.Ys = dblKeyOutsideY
                L.Xe = dblKeyIn
                L.Ye = dblKeyInsideY
                L(0) = EntitiesCI.DimensionOrient.FreeLengthAngle
                L.DimensionPartner(0) = 0
                L.DimensionName(0) = "KeyWidth1"
                L.DimX(0) = L.Xe * 2
                L.DimY(0) = L.Ye * 2
                L(1) = EntitiesCI.DimensionOrient.FreeLengthAngle
                L.DimensionPartner(1) = 1
                L.DimensionName(1) = "KeyAngle"
                L.DimX(1) = L.Xe * 2
                L.DimY(1) = L.Ye * 2
                O.Add(New LineCI, , , )
                L = O(O.Count)
                L.Xs = dblKeyIn
                L.Ys = dblKeyInsideY
                L.Xe = dblKeyOut
                L.Ye = dblKeyOutSideOutside
                L(0) = EntitiesCI.DimensionOrient.FreeLengthAngle
                L.DimensionPartner(0) = 0
                L.DimensionName(0) = "KeyInside"
                L.DimX(0) = L.Xe * 2
                L.DimY(0) = L.Ye * 2
                L(1) = EntitiesCI.DimensionOrient.Perpendicular
                L.DimensionPartner(1) = 1
                O.Add(New LineCI, , , )
                L = O(O.Count)
                L.Xs = dblKeyOut
                L.Ys = dblKeyOutSideOutside
                L.Xe = dblKeyOutside
                L.Ye = dblKeyOutsideInside
                L(0) = EntitiesCI.DimensionOrient.FreeLengthAngle
                L.DimensionPartner(0) = 0
                L.DimensionName(0) = "KeyWidth2"
                L.DimX(0) = L.Xe * 2
                L.DimY(0) = L.Ye * 2
                L(1) = EntitiesCI.DimensionOrient.Perpendicular
                L.DimensionPartner(1) = 1
                O.Add(New LineCI, , , )
                L = O(O.Count)
                L.Xs = dblKeyOutside
                L.Ys = dblKeyOutsideInside
                L.Xe = dblKeyoutsideX
                L.Ye = dblKeyOutsideY
                L(0) = EntitiesCI.DimensionOrient.FreeLengthAngle
                L.DimensionPartner(0) = 0
                L.DimensionName(0) = "KeyOutside"
                L.DimX(0) = L.Xe * 2
                L.DimY(0) = L.Ye * 2
                L(1) = EntitiesCI.DimensionOrient.Perpendicular
                L.DimensionPartner(1) = 3

            End If


            Return O

        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblKeyOutside As Double
        Get
            ' Uses the same outer-face formulas as colKeyway, but for this object's own Keyway and
            ' bore. Bore_only, or a key height of 0, returns 0.
            Dim blnExecuteKeyway = False
            If Not Keyway = BoreKeyway.Bore_only Then
                blnExecuteKeyway = True
            End If

            If blnExecuteKeyway Then
                Dim dblKeyHt As Double = dblKeyHeight(Keyway, dblBore(Me), Inch)
                Dim dblKeyWid As Double = dblKeyWidth(Keyway, dblBore(Me), Inch)

                If dblKeyHt = 0.0 Then Return 0.0
                Select Case Keyway
                    Case BoreKeyway.British_Metric_Keyway 'BRITISH METRIC KEYWAY
                        Return dblKeyHt / 2 + dblBore(Me) / 2
                    Case BoreKeyway.DIN_6885_Keyway
                        Return dblKeyHeightDIN6885t2(Keyway, dblBore(Me), Inch) + dblBore(Me) / 2
                    Case Else
                        ' For Non_Standard, dblKeyHeight is twice the stored depth, so this adds
                        ' the stored depth to the chord distance.
                        Return Math.Sqrt((dblBore(Me) / 2) ^ 2 - (dblKeyWid / 2) ^ 2) + dblKeyHt / 2
                End Select

            End If
            Return 0.0
        End Get

    End Property

    <Browsable(False)>
    Public ReadOnly Property dblKeyHeightALL As Double
        Get
            ' DIN 6885 reports its hub depth instead of the full key height; every other keyway
            ' reports dblKeyHeight.
            Select Case Keyway
                Case BoreKeyway.DIN_6885_Keyway
                    Return dblKeyHeightDIN6885t2(Keyway, dblBore(Me), Inch)
            End Select
            Return dblKeyHeight(Keyway, dblBore(Me), Inch)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblKeyInside As Double
        Get
            Dim blnExecuteKeyway As Boolean = False
            If Keyway = BoreKeyway.Bore_only Then
            Else
                blnExecuteKeyway = True
            End If

            If blnExecuteKeyway Then

                Dim dblKeyHt As Double = dblKeyHeight(Keyway, dblBore(Me), Inch)
                Dim dblKeyWid As Double = dblKeyWidth(Keyway, dblBore(Me), Inch)
                ' The inner face is the outer face less the key height. If the height, width or
                ' bore is 0, it falls back to half the outer value, which is 0 whenever the height
                ' is 0.
                If dblKeyHt = 0 Or dblKeyWid = 0 Or dblBore(Me) = 0 Then Return dblKeyOutside / 2
                Return dblKeyOutside - dblKeyHt

            End If
            Return 0.0

        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblKeywayAngle As Double
        Get
            Return 0
        End Get
    End Property


#End Region

    ''' <summary>
    ''' Bushing_on_1st_Side is 0 and the field's default. The tests in this class compare only
    ''' against it, so any other value behaves as side 2.
    ''' </summary>
    Public Enum BushingSide
        Bushing_on_1st_Side
        Bushing_on_2nd_Side
    End Enum
    Public Enum BushingModeling
        Create_as_component_feature
        Create_as_new_part
    End Enum
    '################################ BUSHING MOUNTING INFORMATION ################################
    Private intHub(2) As Boolean
    ''' <summary>
    ''' Read and written only through Standard_set_screw in the code here.
    ''' </summary>
    Private m_blnSS As Boolean
    Private m_intSpurPinionSetScrew As Integer
    ''' <summary>
    ''' Starts as None; every Bushing lookup and BLANK receive this value.
    ''' </summary>
    Private m_MountingStyle As Bushing.MountingStyle = Bushing.MountingStyle.None
    Private m_BushingSide As BushingSide = BushingSide.Bushing_on_1st_Side
    ''' <summary>
    ''' Starts as Bore_only, and the Keyway getter also maps a stored 0 to it.
    ''' </summary>
    Private m_Keyway As BoreKeyway = BoreKeyway.Bore_only
    Private m_BushingModeling As BushingModeling = BushingModeling.Create_as_component_feature
    Private m_strSS As String
    Private m_strTaperBushing As String
    ''' <summary>
    ''' Indices 1 and 2 are the hub diameters of each side. Indices 3 and 4 hold the Non_Standard
    ''' key depth and width through dblKeyDepthE and dblKeyWidthD, which also regrow a shorter
    ''' array.
    ''' </summary>
    Private m_dblHubDiameterSide(4) As Double
    ''' <summary>
    ''' Indices 1 and 2 are the signed hub lengths of each side; a negative value makes
    ''' colHubRevolveEntities build that hub in the other direction.
    ''' </summary>
    Private m_dblHubProjectionSide(2) As Double
    Private m_dblHubFilletSide(2) As Double
    ''' <summary>
    ''' Starts from the options' default bore size when an instance is created.
    ''' </summary>
    Private m_dblBore As Double = objOptions.dblDefaultBoreSize
    Private m_dblBoreChamfer As Double = 0.0R


    ''' <summary>
    ''' NonSerialized: this collection array is not written by the serializer and is Nothing after
    ''' an instance is deserialized.
    ''' </summary>
    <NonSerialized()>
    Private m_colHubEntities(2) As Collection     'old collection for assemblies
    ''' <summary>
    ''' Also NonSerialized, so the sketch array is Nothing after deserialization.
    ''' </summary>
    <NonSerialized()>
    Private m_SketchRevolve(2) As SketchCI     'revolve holes in assemblies


End Class
