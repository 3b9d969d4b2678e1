' Models a synchronous belt pulley as a serializable object edited through a property grid, built
' on the hub-and-bore base class. The belt pitch drives most derived values: it picks the pitch
' length, the smallest allowed tooth count, the pitch ratio, the cast flange check and the warning
' text written when the pitch diameter is read. The belt width is chosen as a text entry that a
' lookup turns into a number. Most setters check the inherited blnLocked flag and leave the stored
' value alone while it is set. Changing Units rescales the bore, chamfer and both hub sides
' through SwitchUnits, and slots of the integer and string stream arrays hold persisted values
' such as the keyway type, serial number and notes.
Imports GearTrax.Options

<Serializable()>
Partial Public Class GearBelt
    Inherits HubBore

    ''' <summary>
    ''' A two-element array; being NonSerialized, it is not written when the object is serialized.
    ''' </summary>
    <NonSerialized()> Private m_dblDB(1) As Double 'will contain the 1)Pitch Circle Diameter and the 2)Addendum Diameter.

    ''' <summary>
    ''' Starts True for a new object, but field initializers do not run on deserialization, so a
    ''' loaded object reads this NonSerialized flag back as False.
    ''' </summary>
    <NonSerialized()> Private m_blnRecalculate As Boolean = True
    Private m_blnFlipBeltSide As Boolean
    Private m_blnDriving As Boolean 'Belt drives--True, Belt is driven---False.
    Private m_blnUseBeltThickness As Boolean

    Private m_blnEngageBelt As Boolean

    Private m_dblBeltLength As Double
    Private m_blnBrowsable As Boolean = True
    ''' <summary>
    ''' The pitch feeds dblPitch, the minimum tooth clamp in intNumberOfTeeth, sHTS_PitchRatio and
    ''' the cast flange check in Flange_Creation.
    ''' </summary>
    Private m_strBeltPitch As GearTrax.BeltPitch = GearTrax.BeltPitch.L_Pitch_0_375in
    ''' <summary>
    ''' Stored as Int16; each read through intNumberOfTeeth raises it to the minimum for the
    ''' selected pitch and writes that value back here.
    ''' </summary>
    Private m_intNumberOfTeeth As Int16 = 28 ' This defines the standard pulley to be created.
    ''' <summary>
    ''' Written by the dblBeltWidth setter and read back through GetBeltWidth2; the dblBeltWidth
    ''' getter works from the Belt_Width text instead.
    ''' </summary>
    Private m_dblBeltWidth As Double = 0.125 'This is the number in "inches" so there is no scaing for mm or any other units.
    Private m_strFlangeCreation As FlangeCreation = GearBelt.FlangeCreation.Standard_Flange
    Private m_dblFlangeInset As Double
    ''' <summary>
    ''' The text has to match one of the cases in dblBeltWidth exactly, or the numeric width comes
    ''' back as 0.
    ''' </summary>
    Private m_strBeltWidth As String = "0.500in Belt Width" 'This defines the belt width of the belt, based on the table.  This is used just to set the desired belt width but the m_dblBeltWidth is the actual value-and can be a custom number.

    Private m_dblCenterDistance As Double = 0.0#
    Private m_strTeethToPattern As TeethToPattern

    'When the gear is being drawn, the tooth is created by circular patterning a single tooth-which is created by a sketch line that 
    'is revolved.  The following are a few variables used to build the part.
    Private m_sngX(0) As Single
    Private m_sngY(0) As Single
    Private m_sngZ(0) As Single
    '------------------------------------------------------------------------

    <NonSerialized()> Private m_colToothEntities As Collection
    ''' <summary>
    ''' Like the other Collection fields marked NonSerialized, this is Nothing after
    ''' deserialization.
    ''' </summary>
    <NonSerialized()> Private m_colRevolveEntities As Collection

    <NonSerialized()> Private m_colAuxiliarySketch As Collection 'Holds all the points of the Auxiliary Sketch.
    'This is where the 'Root Finder' sketchline is drawn.  When the part is created, all 'Root Finders' are merged together and a single revolve is preformed.
    'The Root Finder sketchline is based on the outer most diameter-and if the part has 20 teeth, there will be 20 'Root finder' sketchlines created.
    '---------------------------------------------------------------------------------------------------------------

    <NonSerialized()> Private Planet_Mode As Options.PlanetMode = Options.PlanetMode.None
    Private m_dblRPM(0) As Double

    Private m_KeywayPosition As KeywayPos = KeywayPos.On_Space_Center
    ''' <summary>
    ''' Slot 0 holds the keyway type as an Int32 cast from BoreKeyway, read and written by the
    ''' Keyway property.
    ''' </summary>
    Private m_intStream(9) As Int32 '10 data types:  
    '0)intKeywayType

    Private m_dblStream(9) As Double

    Private m_strStream0 As String 'Used for version numnbers or errors.
    ''' <summary>
    ''' Filled from the registration object by the Teeth_To_Pattern setter.
    ''' </summary>
    Private m_strStream1 As String 'serial number
    ''' <summary>
    ''' Read and written through strNotes, which stores a placeholder when it is empty.
    ''' </summary>
    Private m_strStream2 As String 'Notes.
    Private m_strStream3 As String
    Private m_strStream4 As String
    Private m_strStream5 As String
    Private m_strStream6 As String
    Private m_strStream7 As String
    Private m_strStream8 As String
    Private m_strStream9 As String 'SCL file.

    Private TestThis As GearBelt.FlangeCreation

    '________________________________________________________________

    Public Sub New(Name As String)
        'Set the Hub Bore.
        Bushing = New Bushing

        ' Both public fields are filled before the name is set, so code reading Bushing or
        ' Annotation right after construction finds objects rather than Nothing.
        Annotation = New AnnotationGearBelt

        Me.strName = Name
    End Sub

    <System.ComponentModel.Category("b Part Modeling"), System.ComponentModel.Description("Sets the units for the component, select inches or mm.")>
    Public Overrides Property Units() As ciUnits
        Get
            Return Me.m_intUnits
        End Get
        Set(value As ciUnits)
            ' Leaving early when the unit is unchanged keeps SwitchUnits from rescaling lengths
            ' that are already in the selected unit.
            If Me.m_intUnits = value Then Exit Property
            Me.m_intUnits = value
            ' The field is assigned before SwitchUnits runs, because SwitchUnits compares its
            ' argument with Units and returns without scaling when they differ.
            SwitchUnits(m_intUnits)
        End Set
    End Property

    ''' <summary>
    ''' Rescales in place the bore, bore chamfer and each hub side's diameter, fillet and
    ''' projection, all by one factor. Units must already hold the target unit when this is called;
    ''' other lengths are not converted here.
    ''' </summary>
    Public Sub SwitchUnits(Value As ciUnits)
        If Value <> Units Then 'just in case.
            Exit Sub
        End If

        Dim sngScale As Single
        ' When Inch is 1.0 every length is multiplied by 0.03937008 (1/25.4), so a bore of 25.4
        ' becomes 1.0; otherwise the factor is 25.4, so a bore of 1.0 becomes 25.4.
        If Inch = 1.0# Then
            sngScale = 0.03937008F
        Else
            sngScale = 25.4F
        End If

        'Also convert the bore from in-mm.
        Me.dblBore(Me) = Me.dblBore(Me) * sngScale
        Me.dblBoreChamfer = Me.dblBoreChamfer * sngScale

        ' Gear_Side and Splined_Side index the two hub sides; each side's diameter, fillet and
        ' projection get the same factor, so their ratios to one another do not change.
        Me.dblHubDiameterSide(Percent.Gear_Side) = Me.dblHubDiameterSide(Percent.Gear_Side) * sngScale
        Me.dblHubFilletSide(Percent.Gear_Side) = Me.dblHubFilletSide(Percent.Gear_Side) * sngScale
        ' The hub projection is scaled for each side along with the diameter and fillet.
        Me.dblHubProjectionSide(Percent.Gear_Side) *= sngScale
        Me.dblHubDiameterSide(Percent.Splined_Side) = Me.dblHubDiameterSide(Percent.Splined_Side) * sngScale
        Me.dblHubFilletSide(Percent.Splined_Side) = Me.dblHubFilletSide(Percent.Splined_Side) * sngScale
        Me.dblHubProjectionSide(Percent.Splined_Side) *= sngScale

    End Sub

    <System.ComponentModel.Category("b Part Modeling"), System.ComponentModel.Description("Sets the number of teeth to pattern when creating the model in CAD.  The default is the number of teeth.  Set this to a lower number to speed up the model creation if the number of teeth in the component is large.")>
    Public Property Teeth_To_Pattern() As TeethToPattern
        Get
            Return Me.m_strTeethToPattern
        End Get
        Set(value As TeethToPattern)
            ' While locked the selection is kept, but the serial number is copied into stream slot
            ' 1 on every assignment, locked or not.
            If Not Me.blnLocked Then
                Me.m_strTeethToPattern = value
            End If
            Me.m_strStream1 = Default1.objRegistration.Serial_Number
        End Set
    End Property

    <System.ComponentModel.Category("a Standard"), System.ComponentModel.Description("Defines the number of teeth for this component.")>
    Public Property Number_of_Teeth() As Short
        Get
            Return Me.m_intNumberOfTeeth
        End Get
        Set(value As Short)
            ' Values from 1 up to the options maximum are passed on; anything else, or any value
            ' while locked, is dropped without a message. The intNumberOfTeeth setter then rejects
            ' 1000 and above as well.
            If value <= Default1.objOptions.intMaxNumTeeth And value > 0 Then
                If Not (blnLocked) Then
                    Me.intNumberOfTeeth = value
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Category("a Standard"), System.ComponentModel.Description("Defines the type of flange to create.")>
    Public Property Flange_Creation() As GearBelt.FlangeCreation
        Get
            Return m_strFlangeCreation
        End Get
        Set(value As GearBelt.FlangeCreation)

            If Not (blnLocked) Then
                'Now check that the flange type will work with the synchronous belt pulley.
                If value = GearBelt.FlangeCreation.Cast_Flange Or value = GearBelt.FlangeCreation.Single_Cast_Flange Then
                    ' Cast and single cast flanges are kept only when the current pitch is MXL or
                    ' XXL; with any other pitch a message box is shown and the choice falls back
                    ' to Standard_Flange. Because the check reads Belt_Pitch, the pitch has to be
                    ' set before the flange type when values are applied in sequence.
                    If Belt_Pitch = GearTrax.BeltPitch.MXL_Pitch_0_080in Or Belt_Pitch = GearTrax.BeltPitch.XXL_Pitch_0_0816in Then
                        m_strFlangeCreation = value 'All other gear pulleys with this flange type is fine.
                    Else
                        System.Windows.Forms.MessageBox.Show("Cast flanges are only valid with MXL and XXL pulleys.")
                        m_strFlangeCreation = GearBelt.FlangeCreation.Standard_Flange 'Not okay-all other pulleys-but not okay with cast flanges.
                    End If
                Else
                    m_strFlangeCreation = value
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Category("b Gear Belt Data"), System.ComponentModel.Description("Defines the belt pitch.")>
    Public Property Belt_Pitch() As BeltPitch
        Get
            Return Me.m_strBeltPitch
        End Get
        Set(value As BeltPitch)
            ' While locked the new pitch is ignored; otherwise it is stored and the tooth count is
            ' not touched here, because the pitch minimum is applied the next time
            ' intNumberOfTeeth is read.
            If Not blnLocked Then
                If Me.m_strBeltPitch <> value Then
                    Me.m_strBeltPitch = value
                Else
                    'Do nothing-no changes need to made.
                End If
                Me.m_strBeltPitch = value
            End If

        End Set
    End Property

    <System.ComponentModel.Category("b Gear Belt Data"), System.ComponentModel.Description("Pitch Diameter is a theoretical diameter of the gear.")>
    Public ReadOnly Property Diameter_Pitch() As String
        Get
            ' Each read also writes slot 44 of the shared warnings array, so the warning text
            ' follows the current pitch every time this property is read.
            Dim intLine As Int16 = 44

            Select Case Me.Belt_Pitch
                Case BeltPitch.Gates_PolyChain_GT_8mm, BeltPitch.Gates_PolyChain_GT_14mm
                    strWarnings(intLine) = "PolyChain CAD models are not suitable for manufacturing.  Please use it for documentation purposes only."
                Case BeltPitch.Gates_PowerGrip_GT_2mm
                    strWarnings(intLine) = "Gates PowerGrip GT 2mm CAD models may not suitable for manufacturing.  Please use it for documentation purposes only."
                Case Else
                    strWarnings(intLine) = "Starting with 2018 release of GearTrax, synchronous belt pulley CAD models are suitable for manufacturing.  Except PolyChain models."
            End Select
            ' The value is formatted with a pattern built from strDecimals and LengthUnits; the
            ' other read-only size properties below use the same pattern.
            Return Format(Me.dblPitchDiameter, Me.strDecimals & Me.LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Category("b Gear Belt Data"), System.ComponentModel.Description("Outside Diameter is the belt contact diameter near the pitch diameter.")>
    Public ReadOnly Property Outside_Diameter() As String
        Get
            Return Format(Me.dblBlankOD, Me.strDecimals & Me.LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Category("b Gear Belt Data"), System.ComponentModel.Description("Whole Depth is the depth of the tooth.")>
    Public ReadOnly Property Whole_Depth() As String
        Get
            Return Format(Me.dblWholeDepth, Me.strDecimals & Me.LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Category("b Gear Belt Data"), System.ComponentModel.Description("Defines the flange thickness.")>
    Public ReadOnly Property Flange_Thickness() As String
        Get
            Return Format(Me.dblFlangeThickness, Me.strDecimals & Me.LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Category("b Gear Belt Data"), System.ComponentModel.Description("Defines the flange outside diameter.")>
    Public ReadOnly Property Flange_OD() As String
        Get
            Return Format(Me.dblFlangeOD, Me.strDecimals & Me.LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Category("b Gear Belt Data"), System.ComponentModel.Description("Defines the flange inside diameter.")>
    Public ReadOnly Property Flange_ID() As String
        Get
            Return Format(Me.dblFlangeID, Me.strDecimals & Me.LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Category("b Gear Belt Data"), System.ComponentModel.Description("Defines the width of the tooth.")>
    Public ReadOnly Property Tooth_Width() As String
        Get
            Return Format(Me.dblToothWidth, Me.strDecimals & LengthUnits)
        End Get
    End Property

    ''' <summary>
    ''' The type converter attribute attaches BeltWidthClass to this text property for property grid
    ''' conversion.
    ''' </summary>
    <System.ComponentModel.TypeConverterAttribute(GetType(BeltWidthClass))>
    <System.ComponentModel.Category("b Gear Belt Data"), System.ComponentModel.Description("Defines the width of the belt.")>
    Public Property Belt_Width() As String
        Get
            Return Me.m_strBeltWidth

        End Get
        Set(Value As String)
            ' Any text is stored; dblBeltWidth maps only the exact listed entries and returns 0
            ' for anything else.
            If Not blnLocked Then
                Me.m_strBeltWidth = Value
            End If
        End Set
    End Property

    '_________________________________________________________________
    <System.ComponentModel.Category("b Gear Belt Data"), System.ComponentModel.Description("Defines the width of the pulley.")>
    Public ReadOnly Property Pulley_Width() As String
        Get
            Return Format(Me.dblPulleyWidth, Me.strDecimals & Me.LengthUnits)
        End Get
    End Property

    '______________________________________________________________
    <System.ComponentModel.Category("z Hub Data"), System.ComponentModel.Description("Specifies the type of keyway, if any.")>
    Public Overrides Property Keyway() As BoreKeyway
        Get
            ' For an Int32, Nothing is 0, so a zero slot reads back as Bore_only, and the getter
            ' stores that default into the stream.
            If Me.m_intStream(0) = Nothing Then
                Me.m_intStream(0) = BoreKeyway.Bore_only
            End If
            Return CType(Me.m_intStream(0), BoreKeyway)
        End Get
        Set(Value As BoreKeyway)
            ' The keyway type goes into stream slot 0, and the two keyseat text boxes in Module1
            ' become editable only for Non_Standard and read-only for every other keyway type.
            If Not blnLocked Then
                Me.m_intStream(0) = Value
                If Value = BoreKeyway.Non_Standard Then
                    Module1.txtGearBeltKeyseatDepth.IsReadOnly = False
                    Module1.txtGearBeltKeyseatWidth.IsReadOnly = False
                Else
                    Module1.txtGearBeltKeyseatDepth.IsReadOnly = True
                    Module1.txtGearBeltKeyseatWidth.IsReadOnly = True
                End If
            End If
        End Set
    End Property

    '______________________________________________________________
    <System.ComponentModel.Category("z Hub Data"), System.ComponentModel.Description("Sets the angular position of the keyway relative to the Tooth Center or the Space Center.")>
    Public Property Keyway_Position() As KeywayPos
        Get
            Return Me.m_KeywayPosition
        End Get
        Set(Value As KeywayPos)

            If Not Me.blnLocked Then
                Me.m_KeywayPosition = Value
            End If

        End Set
    End Property

    '______________________________________________________________

    <System.ComponentModel.Browsable(False)>
    Public Property strNotes() As String
        Get
            ' In VB a String compared with Nothing is also equal when it is empty, so both a null
            ' and an empty note read back as the placeholder, which is then stored.
            If Me.m_strStream2 = Nothing Then
                Me.m_strStream2 = "Shift-Enter for next line"
            End If
            Return Me.m_strStream2
        End Get
        Set(Value As String)
            'only used to write "shift-enter" 
            Me.m_strStream2 = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property Recalculate() As Boolean
        Get
            Return Me.m_blnRecalculate
        End Get
        Set(Value As Boolean)
            Me.m_blnRecalculate = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property intTeethToPattern() As Short
        Get

            ' Counts come from intNumberOfTeeth, so the pitch minimum applies before the cap.
            ' First_10 caps at 10, so 28 teeth pattern 10 while 8 teeth pattern all 8; Maximum
            ' patterns every tooth; any other setting gives 0.
            If Teeth_To_Pattern = GearBelt.TeethToPattern.First_10 Then
                If intNumberOfTeeth > 10 Then
                    intTeethToPattern = 10
                Else
                    intTeethToPattern = CShort(Me.intNumberOfTeeth)
                End If

            ElseIf Teeth_To_Pattern = GearBelt.TeethToPattern.Maximum Then
                intTeethToPattern = CShort(Me.intNumberOfTeeth)
            Else
                'Not expected to occur.
                intTeethToPattern = 0
            End If
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property intNumberOfTeeth() As Integer
        Get
            ' Each read raises the stored count to the smallest count for the pitch and writes it
            ' back, so the clamp persists. For example, 12 teeth on HTD_8mm reads as 18 and 18 is
            ' stored; the inch pitches fall through with no minimum here.
            Select Case Belt_Pitch
                Case BeltPitch.HTS_8mm
                    If Me.m_intNumberOfTeeth < 20 Then Me.m_intNumberOfTeeth = 20
                Case BeltPitch.HTS_14mm
                    If Me.m_intNumberOfTeeth < 28 Then Me.m_intNumberOfTeeth = 28
                Case BeltPitch.HTD_3mm
                    If Me.m_intNumberOfTeeth < 10 Then Me.m_intNumberOfTeeth = 10
                Case BeltPitch.HTD_5mm
                    If Me.m_intNumberOfTeeth < 10 Then Me.m_intNumberOfTeeth = 10
                Case BeltPitch.HTD_8mm
                    If Me.m_intNumberOfTeeth < 18 Then Me.m_intNumberOfTeeth = 18
                Case BeltPitch.HTD_14mm
                    If Me.m_intNumberOfTeeth < 24 Then Me.m_intNumberOfTeeth = 24

                Case BeltPitch.Gates_PolyChain_GT_8mm
                    If Me.m_intNumberOfTeeth < 22 Then Me.m_intNumberOfTeeth = 22
                Case BeltPitch.Gates_PolyChain_GT_14mm
                    If Me.m_intNumberOfTeeth < 28 Then Me.m_intNumberOfTeeth = 28

                Case BeltPitch.Gates_PowerGrip_GT_2mm
                    If Me.m_intNumberOfTeeth < 8 Then Me.m_intNumberOfTeeth = 8
                Case BeltPitch.Gates_PowerGrip_GT_3mm
                    If Me.m_intNumberOfTeeth < 8 Then Me.m_intNumberOfTeeth = 8
                Case BeltPitch.Gates_PowerGrip_GT_5mm
                    If Me.m_intNumberOfTeeth < 10 Then Me.m_intNumberOfTeeth = 10
                Case BeltPitch.Gates_PowerGrip_GT_8mm
                    If Me.m_intNumberOfTeeth < 22 Then Me.m_intNumberOfTeeth = 22
                Case BeltPitch.Gates_PowerGrip_GT_14mm
                    If Me.m_intNumberOfTeeth < 28 Then Me.m_intNumberOfTeeth = 28
                Case BeltPitch.Gates_PowerGrip_GT_20mm
                    If Me.m_intNumberOfTeeth < 30 Then Me.m_intNumberOfTeeth = 30

            End Select

            Return Me.m_intNumberOfTeeth
        End Get
        Set(Value As Integer)
            ' Only 1 to 999 is stored, converted to Int16, and other values are dropped without
            ' error. No pitch minimum is applied here, so it appears only on the next read.
            If Value < 1000 And Value > 0 Then
                Me.m_intNumberOfTeeth = CShort(Value)
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property GetBeltWidth2() As Double
        Get
            Return Me.m_dblBeltWidth
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property dblBeltWidth() As Double
        Get
            'Assign the belt width from the selected (and the appropriate unit). 
            Select Case Me.Belt_Width

                ' Inch entries return inches and mm entries return millimetres as plain numbers,
                ' with no conversion by Units or Inch, so "4mm Belt Width" and "4.000in Belt
                ' Width" both return 4.
                Case "0.125in Belt Width" : Return 0.125
                Case "0.188in Belt Width" : Return 3 / 16
                Case "0.250in Belt Width" : Return 0.25
                Case "0.313in Belt Width" : Return 5 / 16
                Case "0.375in Belt Width" : Return 3 / 8
                Case "0.500in Belt Width" : Return 1 / 2
                Case "0.750in Belt Width" : Return 3 / 4
                Case "1.000in Belt Width" : Return 1
                Case "1.500in Belt Width" : Return 1.5
                Case "2.000in Belt Width" : Return 2
                Case "3.000in Belt Width" : Return 3
                Case "4.000in Belt Width" : Return 4

                Case "4mm Belt Width" : Return 4
                Case "6mm Belt Width" : Return 6
                Case "9mm Belt Width" : Return 9
                Case "10mm Belt Width" : Return 10
                Case "12mm Belt Width" : Return 12
                Case "15mm Belt Width" : Return 15
                Case "16mm Belt Width" : Return 16
                Case "20mm Belt Width" : Return 20
                Case "21mm Belt Width" : Return 21
                Case "25mm Belt Width" : Return 25
                Case "30mm Belt Width" : Return 30
                Case "32mm Belt Width" : Return 32
                Case "36mm Belt Width" : Return 36
                Case "37mm Belt Width" : Return 37
                Case "40mm Belt Width" : Return 40
                Case "50mm Belt Width" : Return 50
                Case "55mm Belt Width" : Return 55
                Case "62mm Belt Width" : Return 62
                Case "68mm Belt Width" : Return 68
                Case "75mm Belt Width" : Return 75
                Case "85mm Belt Width" : Return 85
                Case "90mm Belt Width" : Return 90
                Case "100mm Belt Width" : Return 100
                Case "115mm Belt Width" : Return 115
                Case "120mm Belt Width" : Return 120
                Case "125mm Belt Width" : Return 125
                Case "170mm Belt Width" : Return 170
                Case "175mm Belt Width" : Return 175
                Case "230mm Belt Width" : Return 230
                Case "235mm Belt Width" : Return 235
                Case "290mm Belt Width" : Return 290
                Case "300mm Belt Width" : Return 300
                Case "340mm Belt Width" : Return 340
                Case "350mm Belt Width" : Return 350


                ' A custom or unmatched text gives 0 rather than raising an error.
                Case Else : Return 0.0#
            End Select
        End Get
        Set(Value As Double)
            ' The setter stores into m_dblBeltWidth, which this getter does not read, so a value
            ' set here shows up through GetBeltWidth2 and not through this getter.
            If Not blnLocked Then
                Me.m_dblBeltWidth = Value
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblPitch() As Double
        Get
            ' Inch pitches use their inch length and metric pitches divide millimetres by 25.4;
            ' every result is then multiplied by Inch. For HTD_5mm that is 5/25.4, about 0.19685,
            ' times Inch.
            Select Case Me.Belt_Pitch
                Case BeltPitch.MXL_Pitch_0_080in : Return 0.08 * Inch
                Case BeltPitch.XXL_Pitch_0_0816in : Return 0.0816 * Inch
                Case BeltPitch.XL_Pitch_0_200in : Return 0.2 * Inch
                Case BeltPitch.L_Pitch_0_375in : Return 0.375 * Inch
                Case BeltPitch.H_Pitch_0_500in : Return 0.5 * Inch
                Case BeltPitch.XH_Pitch_0_875in : Return 7 / 8 * Inch
                Case BeltPitch.HTS_8mm : Return 8 / 25.4 * Inch
                Case BeltPitch.HTS_14mm : Return 14 / 25.4 * Inch
                Case BeltPitch.HTD_3mm : Return 3 / 25.4 * Inch
                Case BeltPitch.HTD_5mm : Return 5 / 25.4 * Inch
                Case BeltPitch.HTD_8mm : Return 8 / 25.4 * Inch
                Case BeltPitch.HTD_14mm : Return 14 / 25.4 * Inch
                Case BeltPitch.Gates_PolyChain_GT_8mm : Return 8 / 25.4 * Inch
                Case BeltPitch.Gates_PolyChain_GT_14mm : Return 14 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_2mm : Return 2 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_3mm : Return 3 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_5mm : Return 5 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_8mm : Return 8 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_14mm : Return 14 / 25.4 * Inch
                Case BeltPitch.Gates_PowerGrip_GT_20mm : Return 20 / 25.4 * Inch
                ' A pitch not listed above falls back to 1 times Inch.
                Case Else : Return 1.0F * Inch
            End Select
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property sHTS_PitchRatio() As Double
        Get

            ' The six inch pitches match the first case, which has no body, so control leaves the
            ' Select and reaches the final Return of 0. HTS and HTD pitches of the same size share
            ' a ratio, and every other pitch, the Gates ones included, gets the same ratio as
            ' HTD_5mm.
            Select Case Belt_Pitch

                Case BeltPitch.MXL_Pitch_0_080in, BeltPitch.XXL_Pitch_0_0816in, BeltPitch.XL_Pitch_0_200in, BeltPitch.L_Pitch_0_375in, BeltPitch.H_Pitch_0_500in, BeltPitch.XH_Pitch_0_875in
                Case BeltPitch.HTS_8mm : Return 0.100255
                Case BeltPitch.HTS_14mm : Return 0.175444444
                Case BeltPitch.HTD_3mm : Return 0.037592957
                Case BeltPitch.HTD_5mm : Return 0.0626594
                Case BeltPitch.HTD_8mm : Return 0.100255
                Case BeltPitch.HTD_14mm : Return 0.175444444
                Case Else
                    Return 0.0626594
            End Select
            Return 0.0#
        End Get
    End Property


    ''' <summary>
    ''' Both fields are set by the constructor.
    ''' </summary>
    Public Bushing As Bushing
    Public Annotation As AnnotationGearBelt

    ''' <summary>Hub side index used by SwitchUnits: 1 is the first side, 2 the second.</summary>
    Public Enum Percent
        Gear_Side = 1
        Splined_Side = 2
    End Enum

End Class
