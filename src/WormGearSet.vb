' Holds the design inputs of a worm and wheel pair and shows them in a property grid as formatted
' text, parsing edited text back into stored numbers. Lengths are formatted with strDecimals and
' LengthUnits and parsed by ExtractLinearValue, angles by ExtractDegreeValue and plain numbers by
' ExtractSimpleValue. Many settings live in numbered slots of m_intStream and m_dblStream rather
' than in named fields. Setters for derived values, such as gear pitch diameter, center distance,
' normal pitch or normal module, solve back to the stored diametral pitch or worm pitch diameter.
' A change of units goes through SwitchUnits, which rescales the stored lengths. Most setters stop
' early while blnLocked is True, and several count getters clamp and write back their slot
' whenever they are read.
Imports System.Math
Imports System.IO
Imports System.Environment

<Serializable>
<System.ComponentModel.TypeConverter(GetType(GearTrax.OrderedPropertyGrid.PropertySorter))>
<System.ComponentModel.DefaultProperty("Gear_Standard")>
Partial Public Class WormGearSet
    Inherits Materials

#Region "Declarations"

#Region "Decimals"
#End Region
#Region "Doubles"
    Private m_dblAddModCoef As Double
    ' Custom coefficients, read only under Custom_Coefficients; worm counterparts of m_dblAddModCoef and m_dblBacklash.
    Private m_dblAddendumCoef As Double = 1, m_dblClearanceCoef As Double = 0.25, m_dblFilletCoef As Double = 0.3
    Private m_dblAddModCoefWorm As Double, m_dblBacklashWorm As Double
#End Region
#Region "Strings"
#End Region
#Region "Integers"
#End Region
#Region "Objects"
#End Region
#Region "Booleans"
    Private m_blnSwitchingUnits As Boolean
    Private m_blnFlipBackLash() As Boolean
#End Region
#Region "Classes"
    Public Annotation As New AnnotationWorm
    Public Bushing As New Bushing
#End Region
#Region "Arrays"
    Private m_sngX() As Single
    Private m_sngY() As Single
    Private m_sngZ() As Single
    ''' <summary>
    ''' NonSerialized, so this array is not kept when the object is serialized and is Nothing on an
    ''' object restored that way.
    ''' </summary>
    <NonSerialized> Private m_dblDB() As Double
    Private m_dblInvoluteTrochoidRadius() As Double
    Private m_dblRPM() As Double
    Private m_colAuxiliarySketch As Collection
#End Region
#Region "Enumerations"
    Private m_KeywayPosition As KeywayPos
#End Region

#Region "Stream Data"
    ''' <summary>
    ''' Fixed string slots; m_strStream2 backs strNotes and m_strStream1 receives the serial number
    ''' whenever Bore_Worm_Chamfer is set.
    ''' </summary>
    Dim m_strStream0 As String
    Dim m_strStream1 As String
    Dim m_strStream2 As String
    Dim m_strStream3 As String
    Dim m_strStream4 As String
    Dim m_strStream5 As String
    Dim m_strStream6 As String
    Dim m_strStream7 As String
    Dim m_strStream8 As String
    Dim m_strStream9 As String
    ''' <summary>
    ''' Integer slots used here: 0 DIN 3972 profile, 1 gear system (0 axial, anything else normal),
    ''' 3 loft sketch count, 4 enveloping system, 5 worm/wheel selection, 8 cut method, 11
    ''' non-integer teeth flag, 12 hob count, 13 cavity count.
    ''' </summary>
    Dim m_intStream() As Integer
    ''' <summary>
    ''' Double slots used here: 1 normal pressure angle in degrees, 2 the advanced tweak factor, and
    ''' 4 and 6, which hold lengths because SwitchUnits rescales them.
    ''' </summary>
    Dim m_dblStream() As Double
    <NonSerialized> Dim Planet_Mode As Options.PlanetMode
    <NonSerialized> Private m_blnRecalculate As Boolean = True
#End Region

#End Region

    ''' <summary>
    ''' A new set starts as a single-enveloping 20 deg set: DP 10 (module 2 when metric), 40 teeth
    ''' and one thread, lengths in the component's units.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        strName = Name
        ' New Integer(15) gives 16 elements, indices 0 to 15, enough for every slot above; New
        ' Double(12) gives 13.
        m_intStream = New Integer(15) {}
        m_dblStream = New Double(12) {}
        ' Slot 1 is the normal pressure angle that Pressure_Angle_Normal writes, so a new set
        ' starts at 20 degrees.
        m_dblStream(1) = 20
        ' Units is read before any length is stored; Module = 25.4 / diametral pitch, so 12.7
        ' gives the metric default and 10 the inch default.
        If Units = ciUnits.Metric Then m_dblDiametralPitch = 12.7 Else m_dblDiametralPitch = 10
        m_intNumberOfTeeth = 40 : m_intThreads = 1
        ' Multiplying by Inch stores these lengths in the component's current units, so the same
        ' inch sizes apply in either system.
        m_dblWormPitchDiameter = 1.25 * Inch : m_dblWormLength = 2.5 * Inch
        m_dblGearFaceWidth = 0.75 * Inch : m_dblWormBore = 0.5 * Inch
    End Sub

    ''' <summary>
    ''' Stores the new units and scales every stored length; pitches, angles and coefficients carry
    ''' no unit. Nothing happens when the units do not change.
    ''' </summary>
    Public Sub SwitchUnits(ByVal Value As ciUnits)
        If Value = Units Then Exit Sub
        ' m_intUnits must change before Inch is read below, because the factor direction is chosen
        ' from the new value of Inch.
        m_intUnits = Value
        ' Inch is read after m_intUnits changes, so 1 means the new units are inches.
        Dim Factor As Double = 25.4
        If Inch = 1 Then Factor = 1 / 25.4
        ' Example, inches to metric: Inch is no longer 1, Factor stays 25.4, and a 1.25 in worm
        ' pitch diameter becomes 31.75 in millimetres; going back, 31.75 times 1/25.4 returns
        ' 1.25.
        m_dblWormPitchDiameter *= Factor : m_dblWormLength *= Factor : m_dblGearFaceWidth *= Factor
        m_dblWormBore *= Factor : m_dblWormBoreChamfer *= Factor
        m_dblBacklash *= Factor : m_dblBacklashWorm *= Factor
        ' Only slots 4 and 6 of m_dblStream hold lengths; slot 1 (an angle) and slot 2 (a ratio)
        ' must not be scaled.
        m_dblStream(4) *= Factor : m_dblStream(6) *= Factor
        dblKeyWidthDworm *= Factor : dblKeyDepthEworm *= Factor
        dblBore(Me) = dblBore(Me) * Factor
        dblBoreChamfer = dblBoreChamfer * Factor
        ' Sides 1 and 2 are the two hubs; each hub's diameter, fillet and projection are lengths
        ' and scale with the rest.
        For intSide As Short = 1 To 2
            dblHubDiameterSide(intSide) = dblHubDiameterSide(intSide) * Factor
            dblHubFilletSide(intSide) = dblHubFilletSide(intSide) * Factor
            dblHubProjectionSide(intSide) = dblHubProjectionSide(intSide) * Factor
        Next
    End Sub

#Region "Properties"

    <System.ComponentModel.Browsable(False)>
    Public Property strNotes As String
        Get
            ' In Visual Basic a String compared with Nothing is also equal when it is empty, so
            ' clearing the notes to "" shows the placeholder again on the next read.
            If m_strStream2 = Nothing Then m_strStream2 = "Shift-Enter for next line"
            Return Me.m_strStream2
        End Get
        Set(value As String)
            m_strStream2 = value
        End Set
    End Property

#Region "Part Properties"
    Dim m_dblWormBore As Double
    Dim m_dblWormBoreChamfer As Double
    Dim m_WormKeyway As HubBore.BoreKeyway

    <System.ComponentModel.Category("z Hub Data")>
    <System.ComponentModel.Description("Defines the size chamfer at both ends of the worm bore.")>
    Public Property Bore_Worm_Chamfer As String
        Get
            Return Format(Me.m_dblWormBoreChamfer, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            Dim dblValue As Double
            Dim blnReturn As Boolean
            ' Unlike the other setters, a locked set skips only the parse and still reaches the
            ' serial number line below.
            If blnLocked = False Then
                ' Parses with four decimals in LengthUnits; blnReturn stays False on unreadable
                ' text and the stored chamfer is then left unchanged.
                Call ExtractLinearValue(value, dblValue, 4, LengthUnits, blnReturn)
                If blnReturn = True Then Me.m_dblWormBoreChamfer = dblValue
            End If
            ' Runs on every set, whether or not the parse succeeded or the set is locked.
            m_strStream1 = Default1.objRegistration.Serial_Number
        End Set
    End Property

    Private m_strGearStandard As Standards

    <System.ComponentModel.Category("a Standard")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(300)>
    <System.ComponentModel.Description("Sets the AGMA or DIN standard for the worm gear set.")>
    Public Property Gear_Standard As Standards
        Get
            Return Me.m_strGearStandard
        End Get
        Set(value As Standards)
            If blnLocked = True Then Exit Property
            Select Case value
                Case Standards.DIN_867
                    ' DIN 867 is a metric standard, so an inch set is first switched through
                    ' Units, which calls SwitchUnits and rescales every stored length before the
                    ' standard is stored.
                    If Me.Units = ciUnits.Inches Then Me.Units = ciUnits.Metric
            End Select
            Me.m_strGearStandard = value
        End Set
    End Property
    <System.ComponentModel.Category("a Standard")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(300)>
    <System.ComponentModel.Description("")>
    Public Property Gear_System As GearSystem
        Get
            ' Only 0 means axial; any other value in slot 1 reads as the normal system.
            If Me.m_intStream(1) = 0 Then Return GearSystem.Axial_System
            Return GearSystem.Normal_System
        End Get
        Set(value As GearSystem)
            If blnLocked = True Then Exit Property
            If value = GearSystem.Axial_System Then Me.m_intStream(1) = 0 Else Me.m_intStream(1) = 1
        End Set
    End Property


    <System.ComponentModel.Category("a Standard")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(301)>
    <System.ComponentModel.Description("Sets DIN 3972 profile designation.")>
    Public Property DIN_3972_Profile As DIN3972Profiles
        Get
            Return CType(Me.m_intStream(0), DIN3972Profiles)
        End Get
        Set(value As DIN3972Profiles)
            If blnLocked = True Then Exit Property
            Me.m_intStream(0) = value
        End Set
    End Property

    <System.ComponentModel.Category("a Standard")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(302)>
    <System.ComponentModel.Description("Determines whether the gear set is single or double enveloping system.")>
    Public Property Enveloping_System As Enveloping
        Get
            Return CType(Me.m_intStream(4), Enveloping)
        End Get
        Set(value As Enveloping)
            If blnLocked = True Then Exit Property
            Me.m_intStream(4) = value
        End Set
    End Property

    <System.ComponentModel.Category("a Standard")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(303)>
    <System.ComponentModel.Description("Addendum Coefficient is a constant that is divided by the diametral pitch to determine the length of the addendum before any modification.")>
    Public Property Coefficient_Addendum As String
        Get
            Return Format(Me.dblAddendumCoef, "0.00000")
        End Get
        Set(value As String)
            If blnLocked = True Then Exit Property
            ' For an enumeration GetHashCode returns its underlying value, so this compares the
            ' standard with 10; every other standard only shows the message and leaves the
            ' coefficient as it is.
            Select Case Me.Gear_Standard.GetHashCode
                Case = 10
                    '    *********Custom***************
                    Dim dblValue As Double
                    Dim blnReturn As Boolean
                    Call GearTrax.Default1.ExtractSimpleValue(value, dblValue, 6, blnReturn)
                    If blnReturn = True Then
                        ' Parsed as (dblAddendumCoef = dblValue) = False, so IsDirty is set only
                        ' when the entered value differs, even if that value is then rejected
                        ' below.
                        If Me.dblAddendumCoef = dblValue = False Then
                            IsDirty = True
                        End If
                        ' Open range: 0 and 2 are both rejected, and after the message the
                        ' coefficient is reset to 1.0 rather than left at its old value.
                        If dblValue > 0 And dblValue < 2 Then
                            Me.dblAddendumCoef = dblValue
                        Else
                            MessageBox.Show("The value must be between 0 and 2", "GearTrax", MessageBoxButtons.OK)
                            Me.dblAddendumCoef = 1.0
                        End If
                    End If
                Case Else
                    MessageBox.Show("To change this value the Standard must be set to 'Custom_Coefficients'.", "GearTrax", MessageBoxButtons.OK)
            End Select
        End Set
    End Property
    <System.ComponentModel.Category("a Standard")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(304)>
    <System.ComponentModel.Description("Clearance Coefficient is a constant that is divided by the diametral pitch to determine the clearance in the root of the gear tooth.")>
    Public Property Coefficient_Clearance As String
        Get
            Select Case Me.m_strGearStandard
                Case Standards.Fine_Pitch_Involute_14deg, Standards.Fine_Pitch_Involute_20deg, Standards.Fine_Pitch_Involute_25deg
                    ' The "+ 0.002in" suffix is display text for the fine-pitch standards; the
                    ' stored coefficient is unchanged.
                    Return Format(Me.dblClearanceCoef, "0.00000") & " + 0.002in"
            End Select
            Return Format(Me.dblClearanceCoef, "0.00000")
        End Get
        Set(value As String)
            If blnLocked = True Then Exit Property
            Select Case Me.Gear_Standard.GetHashCode
                Case = 10
                    '    *********Custom
                    Dim dblValue As Double
                    Dim blnReturn As Boolean
                    Call GearTrax.Default1.ExtractSimpleValue(value, dblValue, 6, blnReturn)
                    If blnReturn = True Then
                        If Me.dblClearanceCoef = dblValue = False Then
                            IsDirty = True
                        End If
                        ' Closed range here, so 0 and 1 are both accepted; anything else is
                        ' replaced by 0.3 after the message.
                        If dblValue >= 0 And dblValue <= 1 Then
                            Me.dblClearanceCoef = dblValue
                        Else
                            MessageBox.Show("The value must be between 0 and 1", "GearTrax", MessageBoxButtons.OK)
                            Me.dblClearanceCoef = 0.3
                        End If
                    End If
                Case Else
                    MessageBox.Show("To change this value the Standard must be set to 'Custom_Coefficients'.", "GearTrax", MessageBoxButtons.OK)
            End Select
        End Set
    End Property
    <System.ComponentModel.Category("a Standard")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(305)>
    <System.ComponentModel.Description("Fillet Coefficient is a constant that is divided by the diametral pitch to determine the radius of the hob tip that creates gear tooth root.")>
    Public Property Coefficient_Fillet As String
        Get
            Return Format(Me.dblFilletCoef, "0.00000")
        End Get
        Set(value As String)
            If blnLocked = True Then Exit Property
            Select Case Me.Gear_Standard
                Case Standards.Custom_Coefficients
                    '    *********Custom
                    Dim dblValue As Double
                    Dim blnReturn As Boolean
                    Call GearTrax.Default1.ExtractSimpleValue(value, dblValue, 6, blnReturn)
                    If blnReturn = True Then
                        If Me.dblFilletCoef = dblValue = False Then
                            IsDirty = True
                        End If
                        ' Open range: 0 and 1 are rejected and the coefficient falls back to 0.2.
                        If dblValue > 0.0 And dblValue < 1.0 Then
                            Me.dblFilletCoef = dblValue
                        Else
                            MessageBox.Show("The value must be between 0 and 1", "GearTrax", MessageBoxButtons.OK)
                            Me.dblFilletCoef = 0.2
                        End If
                    End If
                Case Else
                    MessageBox.Show("To change this value the Standard must be set to 'Custom_Coefficients'.", "GearTrax", MessageBoxButtons.OK)
            End Select
        End Set
    End Property
    <System.ComponentModel.Category("b Part Modeling")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(310)>
    <System.ComponentModel.Description("SolidWorks users can select between two different methods for creating the tooth cut.")>
    Public Property Wheel_Cut_Method As CutMethod
        Get
            ' Outside PRO mode the getter returns Loft whatever slot 8 holds; in PRO mode double,
            ' non-enveloping and duplex sets are still forced to Loft, so slot 8 is returned only
            ' for the remaining enveloping systems.
            If DefaultGTX.PROMode Then
                If Enveloping_System = Enveloping.Double_Enveloping Then Return CutMethod.Loft
                If Enveloping_System = Enveloping.Non_Enveloping Then Return CutMethod.Loft
                If Enveloping_System = Enveloping.Duplex_Worm_Helical Then Return CutMethod.Loft
                Return CType(Me.m_intStream(8), CutMethod)
            Else
                Return CutMethod.Loft
            End If
        End Get
        Set(value As CutMethod)
            ' Stored with no lock or mode check, so a choice made now takes effect once the
            ' getter's conditions allow it.
            Me.m_intStream(8) = value
        End Set
    End Property

    <System.ComponentModel.Category("b Part Modeling")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(311)>
    <System.ComponentModel.Description("Sets the number of sketches to be created for the tooth cut loft. Between 5 and 21 are valid.")>
    Public Property Number_of_Sketches As Short
        Get
            ' Reports 0 when the cut is not a loft, yet the setter still writes slot 3 through
            ' intNumOfSketches.
            If Me.Wheel_Cut_Method = CutMethod.Loft Then
                Return Me.intNumOfSketches
            Else
                Return 0
            End If
        End Get
        Set(value As Short)
            Me.intNumOfSketches = value
        End Set
    End Property
    <System.ComponentModel.Category("b Part Modeling")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(311)>
    <System.ComponentModel.Description("Sets the number of hobs to be used per tooth cavity cut. Between 5 and 12 are valid. Higher numbers may not create a cavity.")>
    Public Property Cavity_Cut_Hobs As String
        Get
            If Me.Wheel_Cut_Method = CutMethod.Cavity Then
                Return Me.intNumOfHobs.ToString
            Else
                Return 0.ToString
            End If
        End Get
        Set(value As String)
            ' Convert.ToInt16 throws on text that is not a whole number or that falls outside the
            ' Int16 range; a valid number outside 5 to 12 is then ignored by intNumOfHobs.
            Me.intNumOfHobs = Convert.ToInt16(value)
        End Set
    End Property
    <System.ComponentModel.Browsable(False)>
    Public Property intNumOfHobs As Integer
        Get
            ' ReDim Preserve to 13 gives 14 elements, so index 12 exists even when the array is
            ' shorter than the one the constructor builds.
            If Me.m_intStream.Length < 13 Then ReDim Preserve Me.m_intStream(13)
            ' The getter clamps and writes back: a stored 0 or 3 becomes 5, and 20 becomes 12.
            If Me.m_intStream(12) < 5 Then Me.m_intStream(12) = 5
            If Me.m_intStream(12) > 12 Then Me.m_intStream(12) = 12
            Return Me.m_intStream(12)
        End Get
        Set(value As Integer)
            ' Only 5 to 12 are stored; other values leave the slot as it was, with no message.
            If value > 4 And value < 13 Then Me.m_intStream(12) = value
        End Set
    End Property
    <System.ComponentModel.Category("b Part Modeling")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(311)>
    <System.ComponentModel.Description("Sets the number of cavity cuts. Between 1 and 4 are valid.")>
    Public Property Cavity_Cuts As String
        Get
            If Me.Wheel_Cut_Method = CutMethod.Cavity Then
                Return Me.intNumOfCavities.ToString
            Else
                Return 0.ToString
            End If
        End Get
        Set(value As String)
            Me.intNumOfCavities = Convert.ToInt16(value)
        End Set
    End Property
    <System.ComponentModel.Browsable(False)>
    Public Property intNumOfCavities As Integer
        Get
            ' Grows the array to 16 elements before slot 13 is read, then clamps it to 1 to 4 and
            ' writes the result back, so an unset 0 reads as 1.
            If Me.m_intStream.Length < 16 Then ReDim Preserve Me.m_intStream(15)
            If Me.m_intStream(13) < 1 Then Me.m_intStream(13) = 1
            If Me.m_intStream(13) > 4 Then Me.m_intStream(13) = 4
            Return Me.m_intStream(13)
        End Get
        Set(value As Integer)
            ' Growing to 14 elements is enough for index 13; values outside 1 to 4 are ignored.
            If Me.m_intStream.Length < 14 Then ReDim Preserve Me.m_intStream(13)
            If value > 0 And value < 5 Then Me.m_intStream(13) = value
        End Set
    End Property
    <System.ComponentModel.Category("b Part Modeling")>
    <System.ComponentModel.Description("Sets the units for the component, select inches or mm.")>
    Public Overrides Property Units As ciUnits
        Get
            Return Me.m_intUnits
        End Get
        Set(value As ciUnits)
            If blnLocked = True Then Exit Property
            ' SwitchUnits returns at once when the value equals the current units, so selecting
            ' the same units leaves every length as it is.
            SwitchUnits(value)
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property intNumOfSketches As Integer
        Get
            ' A value below 5, including the 0 of a new set, reads as 9, not 5; above 21 it is
            ' clamped to 21, and either result is written back.
            If Me.m_intStream(3) < 5 Then Me.m_intStream(3) = 9 'default to 9
            If Me.m_intStream(3) > 21 Then Me.m_intStream(3) = 21
            Return Me.m_intStream(3)
        End Get
        Set(value As Integer)
            ' Accepts 5 to 21 only; anything else is ignored without a message.
            If value > 4 And value < 22 Then Me.m_intStream(3) = value
        End Set
    End Property

    <System.ComponentModel.Category("b Part Modeling")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(312)>
    <System.ComponentModel.Description("Select if the worm and/or the wheel should be created.")>
    Public Property Create_Worm_and_or_Wheel As CreateWormWheel
        Get
            Return CType(Me.m_intStream(5), CreateWormWheel)
        End Get
        Set(value As CreateWormWheel)
            ' No lock check, so this selection can change while the set is locked.
            Me.m_intStream(5) = value
        End Set
    End Property

    Private m_dblRPMInput As Double


    Private m_dblGearFaceWidth As Double

    Private m_dblWormPitchDiameter As Double, m_dblWormLength As Double
    ''' <summary>
    ''' The tooth count is a Single, so it can hold a fractional value.
    ''' </summary>
    Private m_intNumberOfTeeth As Single, m_intThreads As Integer
    Private m_dblDiametralPitch As Double
    Private m_dblBacklash As Double

    Private m_TeethToPattern As TeethToPattern

    <System.ComponentModel.Category("b Part Modeling")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(313)>
    <System.ComponentModel.Description("Sets the number of teeth to pattern when creating the model in CAD.  The default is the number of teeth.  Set this to a lower number to speed up the model creation if the number of teeth in the component is large.")>
    Public Property Teeth_To_Pattern As TeethToPattern
        Get
            Return Me.m_TeethToPattern
        End Get
        Set(value As TeethToPattern)
            If blnLocked = True Then Exit Property
            Me.m_TeethToPattern = value
        End Set
    End Property


    <System.ComponentModel.Category("b Part Modeling")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(314)>
    <System.ComponentModel.Description("Allows non-interger number of teeth.")>
    Public Property Allow_non_interger_number_of_teeth As Boolean
        Get
            ' Grows the array to 12 elements so index 11 exists; 0 reads as False and any other
            ' value as True.
            If Me.m_intStream.Length < 12 Then ReDim Preserve Me.m_intStream(11)
            If Me.m_intStream(11) = 0 Then Return False Else Return True
        End Get
        Set(value As Boolean)
            If blnLocked = True Then Exit Property
            If value = False Then Me.m_intStream(11) = 0 Else Me.m_intStream(11) = 1
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property dblAdvancedTweek As Double
        Get
            ' A stored 0 is taken as unset and replaced by 1.0 on read, so the factor starts at 1.
            If Me.m_dblStream(2) = 0.0 Then m_dblStream(2) = 1.0
            Return Me.m_dblStream(2)
        End Get
        Set(value As Double)
            ' Accepts 0.5 to 3.0 inclusive; values outside are dropped without a message.
            If value >= 0.5 And value <= 3.0 Then Me.m_dblStream(2) = value
        End Set
    End Property

    <System.ComponentModel.Category("c Pitch & Lead")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(320)>
    <System.ComponentModel.Description("Diametral Pitch (transverse) is used in imperial system gears.")>
    Public Property Diametral_Pitch As String
        Get
            Return Format(Me.dblDiametralPitch, "0.00000")
        End Get
        Set(value As String)
            If blnLocked = True Then Exit Property
            ' The Try shows any exception from parsing or from the pitch setter in a message box
            ' instead of letting it reach the grid.
            Try
                Dim dblValue As Double
                Dim blnReturn As Boolean
                Call ExtractSimpleValue(value, dblValue, 4, blnReturn)
                If blnReturn = True Then Me.dblDiametralPitch = dblValue
            Catch Exc As Exception
                MessageBox.Show(Exc.Message)
            End Try
        End Set
    End Property

    <System.ComponentModel.Category("c Pitch & Lead")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(321)>
    <System.ComponentModel.Description("Diametral Pitch (transverse) is used in imperial system gears.")>
    Public Property Diametral_Pitch_Normal As String
        Get
            Return Format(Me.dblDiametralPitchNormal, "0.00000")
        End Get
        Set(value As String)
            If blnLocked = True Then Exit Property
            Try
                Dim dblTemp As Double
                Dim blnReturn As Boolean
                Call ExtractSimpleValue(value, dblTemp, 4, blnReturn)
                If blnReturn = True Then
                    ' The lead angle is saved before the pitch changes and written back
                    ' afterwards, so it is the same after this edit as before it.
                    Dim dblAngle As Double = dblWormHelixAngle
                    ' Normal to transverse: Pd = Pn * cos(lead angle); Pn 10 at a 10 degree lead
                    ' gives 10 * 0.98481 = 9.8481.
                    dblDiametralPitch = dblTemp * Cos(dblWormHelixAngle * radPerDeg)
                    dblWormHelixAngle = dblAngle
                End If
            Catch Exc As Exception
                MessageBox.Show(Exc.Message)
            End Try
        End Set
    End Property

    <System.ComponentModel.Category("c Pitch & Lead")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(322)>
    <System.ComponentModel.Description("Module is used in metric system gears.  Module = 25.4 / diametral pitch.")>
    Public Property Modular As String
        Get
            Return Format(Me.dblModule, "0.00000")
        End Get
        Set(value As String)
            ' Parses before checking the lock; a locked set still discards the value.
            Dim dblValue As Double, blnReturn As Boolean
            ExtractSimpleValue(value, dblValue, 5, blnReturn)
            If blnReturn = True Then
                If blnLocked = True Then Exit Property
                Me.dblModule = dblValue
            End If
        End Set
    End Property

    <System.ComponentModel.Category("c Pitch & Lead")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(323)>
    <System.ComponentModel.Description("Module is used in metric system gears.  Module = 25.4 / diametral pitch.")>
    Public Property Module_Normal As String
        Get
            Return Format(Me.dblModuleNormal, "0.00000")
        End Get
        Set(value As String)
            If blnLocked = True Then Exit Property
            Dim dblValue As Double, blnReturn As Boolean
            ExtractSimpleValue(value, dblValue, 5, blnReturn)
            If blnReturn = True Then
                Dim dblAngle As Double = dblWormHelixAngle
                ' Normal to transverse module: m = mn / cos(lead angle); mn 2 at 10 degrees gives
                ' 2 / 0.98481 = 2.03085.
                Me.dblModule = dblValue / Cos(dblWormHelixAngle * radPerDeg)
                dblWormHelixAngle = dblAngle
            End If
        End Set
    End Property

    <System.ComponentModel.Category("c Pitch & Lead")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(324)>
    <System.ComponentModel.Description("Defines the lead for the gear.")>
    Public Property Lead_Gear As String
        Get
            Return Format(Me.dblGearLead, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If blnLocked = True Then Exit Property
            Dim dblValue As Double
            Dim blnReturn As Boolean
            Call ExtractLinearValue(value, dblValue, 4, LengthUnits, blnReturn)
            If blnReturn = True Then Me.dblGearLead = dblValue
        End Set
    End Property

    <System.ComponentModel.Category("c Pitch & Lead")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(325)>
    <System.ComponentModel.Description("Defines the lead for the worm.  Fifteen standard lead angles have been established to provide adequate coverage: 0.5, 1, 1.5, 2, 3, 4, 5, 7, 9, 11, 14, 17, 21, 25 and 30 degrees.")>
    Public Property Lead_Worm As String
        Get
            Return Format(Me.dblWormLead, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If blnLocked = True Then Exit Property
            Dim dblValue As Double
            Dim blnReturn As Boolean
            Call ExtractLinearValue(value, dblValue, 4, LengthUnits, blnReturn)
            If blnReturn = True Then Me.dblWormLead = dblValue
        End Set
    End Property

    <System.ComponentModel.Category("c Pitch & Lead")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(326)>
    <System.ComponentModel.Description("Defines the angle of the worm lead.")>
    Public Property Lead_Worm_Angle As String
        Get
            Return Format(Me.dblWormHelixAngle, "0.00000deg")
        End Get
        Set(value As String)
            If blnLocked = True Then Exit Property
            Dim dblValue As Double
            Dim blnReturn As Boolean
            ' ExtractDegreeValue reads the text as an angle in degrees, with four decimals.
            Call ExtractDegreeValue(value, dblValue, 4, blnReturn)
            If blnReturn = True Then Me.dblWormHelixAngle = dblValue
        End Set
    End Property

    <System.ComponentModel.Category("e Gear Data")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(330)>
    <System.ComponentModel.Description("Defines the number of teeth for the gear.")>
    Public Property Number_of_Teeth As String
        Get
            ' The Single count is returned as text by implicit conversion, without the formatting
            ' the length properties use.
            Return Me.intNumberOfTeeth
        End Get
        Set(value As String)
            If blnLocked = True Then Exit Property
            Dim dblValue As Double
            Dim blnReturn As Boolean
            Call ExtractSimpleValue(value, dblValue, 4, blnReturn)
            If blnReturn = True Then
                ' The entered text itself is compared with 1000 after conversion to a number,
                ' while the value stored is the parsed dblValue; larger counts are ignored.
                If value < 1000 Then
                    Me.intNumberOfTeeth = dblValue
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Category("e Gear Data")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(331)>
    <System.ComponentModel.Description("Defines the number of threads for the worm.")>
    Public Property Number_of_Threads As String
        Get
            Return Me.intThreads
        End Get
        Set(value As String)
            If blnLocked = True Then Exit Property
            Dim dblValue As Double
            Dim blnReturn As Boolean
            Call ExtractSimpleValue(value, dblValue, 4, blnReturn)
            If blnReturn = True Then
                If value < 1000 Then
                    Me.intThreads = dblValue
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Category("e Gear Data")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(332)>
    <System.ComponentModel.Description("Pitch Diameter is a theoretical diameter of the gear.")>
    Public Property Diameter_Pitch_Gear As String
        Get
            Return Format(Me.dblPitchDiameter, strDecimals & LengthUnits)
        End Get
        Set(value As String)

            '    PROBLEM IS CHANGING DIAMETRAL PITCH CHANGES OUTSIDE DIAMETER WHICH ALTERS HOW THE WHEEL APPEARS ONSCREEN' 
            If blnLocked = True Then Exit Property
            Dim dblValue As Double
            Dim blnReturn As Boolean
            Call ExtractLinearValue(value, dblValue, 4, LengthUnits, blnReturn)
            If blnReturn = True Then
                ' Solves diametral pitch from the entered diameter: DP = teeth / diameter in
                ' inches, so 40 teeth on a 4 in diameter give DP 10; dividing by Inch turns the
                ' entered length into inches first.
                Me.dblDiametralPitch = Me.intNumberOfTeeth / (dblValue / Inch)
            End If
        End Set
    End Property

    <System.ComponentModel.Category("e Gear Data")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(333)>
    <System.ComponentModel.Description("Pitch Diameter is a theoretical diameter of the worm.")>
    Public Property Diameter_Pitch_Worm As String
        Get
            Return Format(Me.dblWormPitchDiameter, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If blnLocked = True Then Exit Property
            Dim dblValue As Double
            Dim blnReturn As Boolean
            Call ExtractLinearValue(value, dblValue, 4, LengthUnits, blnReturn)
            If blnReturn = True Then
                ' The axial branch does nothing, and the diameter is stored by the assignment
                ' after the If.
                If Me.Gear_System = GearSystem.Axial_System Then 'Axial calculations
                Else 'Use Normal System calculations
                    ' The normal pitch is captured before the diameter changes, so each pass
                    ' restores that same normal pitch.
                    Dim dblNormalPitch As Double = Me.dblDiametralPitchNormal
                    ' Each pass stores the diameter and then reapplies the normal pitch through
                    ' Diametral_Pitch_Normal, which recomputes the transverse pitch from the
                    ' current lead angle; the ten passes are a fixed count with no convergence
                    ' test.
                    For intCounter As Short = 1 To 10
                        Me.dblWormPitchDiameter = dblValue
                        Me.Diametral_Pitch_Normal = dblNormalPitch.ToString
                    Next
                End If
                ' Stores the entered diameter last, so it is the value left whatever the loop did.
                Me.dblWormPitchDiameter = dblValue
            End If
        End Set
    End Property

    <System.ComponentModel.Category("e Gear Data")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(334)>
    <System.ComponentModel.Description("Defines the outside diameter of the gear.")>
    Public Property Worm_Outside_Diameter As String
        Get
            Return Format(Me.dblWormOD, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If blnLocked = True Then Exit Property
            Dim dblValue As Double
            Dim blnReturn As Boolean
            Call ExtractLinearValue(value, dblValue, 4, LengthUnits, blnReturn)
            If blnReturn = True Then
                Me.dblWormOD = dblValue
            End If
        End Set
    End Property

    <System.ComponentModel.Category("e Gear Data")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(335)>
    <System.ComponentModel.Description("Defines the distance between the centers of the worm and gear.")>
    Public Property Center_Distance As String
        Get
            Return Format(Me.dblCenterDistance, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If blnLocked = True Then Exit Property
            Dim dblValue As Double
            Dim blnReturn As Boolean
            Call ExtractLinearValue(value, dblValue, 4, LengthUnits, blnReturn)
            If blnReturn = True Then
                ' Solves the worm pitch diameter from the center distance: Dw = 2 * (C - Dgear /
                ' 2); C 3.0 with a 4.0 gear pitch diameter gives 2.0.
                Dim dblTemp As Double = (dblValue - (Me.dblPitchDiameter / 2)) * 2
                ' A result no larger than twice the worm addendum is ignored without a message,
                ' leaving the worm unchanged.
                If dblTemp > dblAddendumWorm * 2 Then
                    Me.dblWormPitchDiameter = dblTemp
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Category("e Gear Data")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(336)>
    <System.ComponentModel.Description("Face Width is the length of the tooth parallel to the shaft.")>
    Public Property Face_Width As String
        Get
            Return Format(Me.dblGearFaceWidth, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If blnLocked = True Then Exit Property
            Dim dblValue As Double
            Dim blnReturn As Boolean
            Call ExtractLinearValue(value, dblValue, 4, LengthUnits, blnReturn)
            If blnReturn = True Then
                ' Stored as parsed, with no range check.
                Me.dblGearFaceWidth = dblValue
            End If
        End Set
    End Property

    <System.ComponentModel.Category("e Gear Data")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(337)>
    <System.ComponentModel.Description("Defines the length of the worm.")>
    Public Property Length_Worm As String
        Get
            Return Format(Me.dblWormLength, strDecimals & LengthUnits)
        End Get
        Set(value As String)
            If blnLocked = True Then Exit Property
            Dim dblValue As Double
            Dim blnReturn As Boolean
            Call ExtractLinearValue(value, dblValue, 4, LengthUnits, blnReturn)
            If blnReturn = True Then
                ' Stored as parsed, with no range check.
                Me.dblWormLength = dblValue
            End If
        End Set
    End Property

    Private m_Direction As Direction
    <System.ComponentModel.Category("e Gear Data")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(338)>
    <System.ComponentModel.Description("Sets the direction for the gear teeth.  The teeth on a left hand gear on a horizontal surface lean to the left.")>
    Public Property Direction_Gear As Direction
        Get
            Return Me.m_Direction
        End Get
        Set(value As Direction)
            If blnLocked = True Then Exit Property
            Me.m_Direction = value
        End Set
    End Property

    <System.ComponentModel.Category("e Gear Data")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(338)>
    <System.ComponentModel.Description("Defines the outside diameter of the gear.  This is a read only value.")>
    Public ReadOnly Property Gear_Throat_Diameter As String
        Get
            Return Format(Me.dblGearThroatDiameter, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Category("e Gear Data")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(339)>
    <System.ComponentModel.Description("Defines the outside diameter of the gear.  This is a read only value.")>
    Public ReadOnly Property Gear_Outside_Diameter As String
        Get
            Select Case m_strGearStandard
                Case Standards.Coarse_Pitch_ASA_B6_9_1956
                    Return Format(Me.dblGearOD, strDecimals) & "*/" & Format(Me.dblGearODbyLeadAngles, strDecimals & LengthUnits)
            End Select
            Return Format(Me.dblGearOD, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Category("e Gear Data")>
    <GearTrax.OrderedPropertyGrid.PropertyOrder(340)>
    <System.ComponentModel.Description("Defines the contact ratio for the worm gear set.  ")>
    Public ReadOnly Property Contact_Ratio As String
        Get
            Return Format(Me.dblContactRatioWGS, strDecimals)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblContactRatioWGS As Double
        Get
            ' Dividing a length by Inch / 25.4 puts it in millimetres: in inch units Inch is 1, so
            ' lengths are multiplied by 25.4, matching dblModule in the lines below.
            Dim dblEncoder As Double = Me.Inch / 25.4
            Dim dblBasePitch As Double = Me.dblCirclePitch / dblEncoder * Cos(Me.dblPressureAngle * radPerDeg)
            Dim dblPressureAngle As Double = Me.dblPressureAngle * radPerDeg

            ' Worm side of the contact path: m * (1 - x) / sin(alpha), with x the wheel's addendum
            ' modification coefficient.
            Dim d1 As Double = (Me.dblModule - ((0.0 + Me.dblAddModCoef_Wheel) * Me.dblModule)) / Sin(dblPressureAngle)
            ' Squared tip radius of the wheel, from the pitch radius plus the wheel addendum.
            Dim dbl1stSqLonger As Double = (Me.dblPitchDiameter / dblEncoder / 2 + Me.dblAddendumGear / dblEncoder) ^ 2
            Dim dbl2ndSqShorter As Double = (Me.dblBaseDiameter / dblEncoder / 2) ^ 2
            ' d2 = sqrt(ra^2 - rb^2), the tangent length from the base circle to the tip circle.
            Dim d2 As Double = Sqrt(dbl1stSqLonger - dbl2ndSqShorter)
            ' d3 = r * sin(alpha) is the tangent length from the base circle to the pitch point,
            ' removed so that d1 and d2 meet at the pitch point.
            Dim d3 As Double = Me.dblPitchDiameter / dblEncoder / 2 * Sin(dblPressureAngle)
            ' Base pitch pb = pi * m * cos(alpha).
            Dim dbl4 As Double = PI * Me.dblModule * Cos(dblPressureAngle)
            ' Example: m 2, 20 degrees, x 0, 40 teeth, wheel addendum 2, base diameter 75.175: d1
            ' 5.848, d2 18.740, d3 13.681, pb 5.904, ratio (5.848 + 18.740 - 13.681) / 5.904 =
            ' 1.847.
            Dim dblRatio As Double = (d1 + d2 - d3) / dbl4
            Return dblRatio
        End Get
    End Property

    <System.ComponentModel.Category("f Pressure Angles")>
    <System.ComponentModel.Description("Normal Pressure Angle is the angle of the tooth at the pitch diameter.")>
    Public Property Pressure_Angle_Normal As String
        Get
            Return Format(Me.dblNormalPressureAngle, strDecimals & Default1.Angle_Units)
        End Get
        Set(value As String)
            If blnLocked = True Then Exit Property
            ' The accepted range depends on the standard, and any standard not listed ignores the
            ' entry; out-of-range values are dropped without a message.
            Select Case m_strGearStandard
                Case Standards.Fine_Pitch_ASA_B6_9_1956, Standards.Coarse_Pitch_ASA_B6_9_1956
                    Dim dblValue As Double
                    Dim blnReturn As Boolean
                    Call ExtractDegreeValue(value, dblValue, 4, blnReturn)
                    If blnReturn = True Then
                        ' Open range 14 to 35: 14.5 is accepted, 14 and 35 are not.
                        If dblValue > 14 And dblValue < 35 Then
                            Me.m_dblStream(1) = dblValue
                        End If
                    End If
                Case Standards.Custom_Coefficients
                    Dim dblValue As Double
                    Dim blnReturn As Boolean
                    Call ExtractDegreeValue(value, dblValue, 4, blnReturn)
                    If blnReturn = True Then
                        ' The custom set allows the wider range above 8 degrees, so 10 is accepted
                        ' here but not under the ASA or DIN cases.
                        If dblValue > 8 And dblValue < 35 Then
                            Me.m_dblStream(1) = dblValue
                        End If
                    End If
                Case Standards.DIN_867
                    Dim dblValue As Double
                    Dim blnReturn As Boolean
                    Call ExtractDegreeValue(value, dblValue, 4, blnReturn)
                    If blnReturn = True Then
                        ' DIN 867 uses the same 14 to 35 open range as the ASA cases.
                        If dblValue > 14 And dblValue < 35 Then
                            Me.m_dblStream(1) = dblValue
                        End If
                    End If
                Case Standards.ANSI_AGMA_6022_C93
                    Dim dblValue As Double
                    Dim blnReturn As Boolean
                    Call ExtractDegreeValue(value, dblValue, 4, blnReturn)
                    If blnReturn = True Then
                        ' Same range above 8 degrees as the custom set; the accepted angle goes to
                        ' slot 1, the slot the constructor sets to 20.
                        If dblValue > 8 And dblValue < 35 Then
                            Me.m_dblStream(1) = dblValue
                        End If
                    End If
            End Select
        End Set
    End Property

#End Region

#End Region
#Region "Reports"
#End Region
#Region "Events"
#End Region
#Region "Functions"
#End Region
#Region "App_Code"

#End Region
End Class
