' Models an inch-only ACME or Stub ACME screw and nut pair. A few stored inputs (pitch, starts,
' pitch diameter, lengths, nut blank diameter, standard, class and hand) feed hidden Double
' properties, which recompute the thread depths, allowances and limit diameters on every read;
' nothing is cached. Browsable String properties parse user entries into those inputs, format the
' derived values for a property grid, and obey the base class's blnLocked flag. The shared Draw
' methods render both parts from the same derived values. PartCADScrew and PartCADNut assemble
' PartFeaturesALL descriptions by pulling revolve profiles, tooth-cut profiles and auxiliary
' circles from the collection-building properties further down. Only the pitch diameter is stored,
' so a change of pitch, standard or class moves the outside, minor and bore diameters along with
' every limit.
Imports System.ComponentModel

''' <summary>
''' Marked Serializable, so the instance fields below travel with the object, except those flagged
''' NonSerialized such as Planet_Mode.
''' </summary>
<Serializable(), DefaultProperty("Gear_Standard")> _
Public Class ACMEScrewThreadSet
    Inherits Mating

    Public Enum Pitches
        Diametral
        Modules
    End Enum

    ''' <summary>
    ''' The standard selects the addendum coefficient (0.25 full, 0.15 Stub). In the limit
    ''' properties, Stub always uses the Class_2G tolerance whatever ACME_Class holds.
    ''' </summary>
    Public Enum Standards
        ACME_Threads_B1_5_1977
        Stub_ACME_Threads_B1_5_1977
    End Enum

    ''' <summary>
    ''' The class picks the multipliers in dblAllowancePitchDia and dblTolerancePitchDia, both
    ''' scaled by the square root of the pitch diameter; Class_5G has no pitch-diameter allowance.
    ''' </summary>
    Public Enum ClassACME
        Class_2G
        Class_3G
        Class_4G
        Class_5G
    End Enum

    ''' <summary>
    ''' Right_Hand makes blnCCW True for the drawn pitch helices and makes the CAD helix clockwise;
    ''' Left_hand gives the opposite for both.
    ''' </summary>
    Public Enum Direction
        Right_Hand
        Left_hand
    End Enum

    Public Enum TeethToPattern
        All = 0
        First_10 = 1
        None = 2
    End Enum

    Private m_blnFlipBackLash(0) As Boolean
    Private m_dblAddModCoef As Double = 0
    Public Annotation As New AnnotationACME
    ''' <summary>
    ''' Kept between 1 and 10 by the intStarts setter; drives lead, helix count and the circular
    ''' pattern count.
    ''' </summary>
    Private m_intStarts As Integer = 1
    ''' <summary>
    ''' Defaults of pitch 0.1, pitch diameter 1, screw length 2, nut length 1 and full ACME Class_2G
    ''' give the worked numbers quoted in the comments below.
    ''' </summary>
    Private m_dblPitch As Double = 0.1
    Private m_dblBacklash As Double = 0
    Private m_dblRPMInput As Double
    ''' <summary>
    ''' The only stored thread diameter; outside, minor, bore and every limit diameter are derived
    ''' from it together with the pitch.
    ''' </summary>
    Private m_dblPitchDiameter As Double = 1
    Private m_dblNutLength As Double = 1
    Private m_dblNutBlankDiameter As Double = 1.5
    Private m_dblScrewLength As Double = 2
    Private m_strACMEStandard As Standards = Standards.ACME_Threads_B1_5_1977
    Private m_Direction As Direction = Direction.Right_Hand
    Private m_sngX(0) As Single
    Private m_sngY(0) As Single
    Private m_sngZ(0) As Single
    Private m_dblRPM(0) As Double
    ''' <summary>
    ''' Written by both auxiliary-sketch setters; the matching getters build a fresh collection on
    ''' each read and do not read this field.
    ''' </summary>
    Private m_colAuxiliarySketch As Collection
    Private m_enmClass As ClassACME = ClassACME.Class_2G
    Private m_intStream(9) As Integer
    Private m_dblStream(9) As Double
    Private m_strStream0 As String
    Private m_strStream1 As String
    Private m_strStream2 As String
    Private m_strStream3 As String
    Private m_strStream4 As String
    Private m_strStream5 As String
    Private m_strStream6 As String
    Private m_strStream7 As String
    Private m_strStream8 As String
    Private m_strStream9 As String

    ''' <summary>
    ''' NonSerialized, so a deserialized instance gets the type's default value here rather than the
    ''' field initializer's value.
    ''' </summary>
    <NonSerialized()> Private Planet_Mode As Options.PlanetMode = Options.PlanetMode.None

#Region "Properties..."

    ''' <summary>
    ''' The letter prefixes on category names ("a", "e", "f") set the order in which a property
    ''' grid, which sorts categories alphabetically, lists them.
    ''' </summary>
    <System.ComponentModel.Category("a Standard"), Description("")> _
    Public Property ACME_Standard() As Standards
        Get
            Return m_strACMEStandard
        End Get
        Set(ByVal Value As Standards)
            ' blnLocked comes from the base class; while it is set, this setter and the other
            ' guarded setters in this class return without storing anything.
            If blnLocked Then Exit Property
            ' Changing the standard changes dblAddendumCoef, so the addendum, outside diameter,
            ' dedendum and every limit built on them shift at once, while the stored pitch
            ' diameter stays put.
            m_strACMEStandard = Value
        End Set
    End Property

    <System.ComponentModel.Category("a Standard"), Description("")> _
    Public ReadOnly Property Coefficient_Addendum() As String
        Get
            ' Five-decimal display of dblAddendumCoef, e.g. 0.25000 for full ACME or 0.15000 for
            ' Stub.
            Return Format(dblAddendumCoef, "0.00000")
        End Get
    End Property

    <System.ComponentModel.Category("a Standard"), Description("Sets the ACME Class.")> _
    Public Property ACME_Class() As ClassACME
        Get
            Return m_enmClass
        End Get
        Set(ByVal Value As ClassACME)
            If blnLocked Then Exit Property
            ' The class affects the allowance for both standards, but the tolerance only for full
            ' ACME; Stub limits read Class_2G regardless.
            m_enmClass = Value
        End Set
    End Property

    <System.ComponentModel.Category("e Screw Data"), Description("Sets the direction for the screw thread.")> _
    Public Property Hand_Direction() As Direction
        Get
            Return m_Direction
        End Get
        Set(ByVal value As Direction)
            If blnLocked Then Exit Property
            m_Direction = value
        End Set
    End Property

    <System.ComponentModel.Category("e Screw Data"), System.ComponentModel.Description("Pitch (Axial) for one complete rotation.")> _
    Public Property Pitch() As String
        Get
            Return Format(dblPitch, "0.00000")
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double
            Dim blnIsNumeric As Boolean
            If blnLocked Then Exit Property
            Try
                ' The code reads dblValue and blnIsNumeric after this call, expecting
                ' ExtractSimpleValue to fill them from the entered text.
                ExtractSimpleValue(value, dblValue, 4, blnIsNumeric)
                If blnIsNumeric And dblValue <> 0 Then
                    ' A zero pitch is ignored, as the starts ignore 20 or more; the
                    ' helix and plane counts divide by it. Parse errors from ExtractSimpleValue
                    ' reach the user as a message box rather than propagating.
                    Me.dblPitch = dblValue
                End If
            Catch ex As System.Exception
                System.Windows.Forms.MessageBox.Show(ex.Message)
            End Try
        End Set
    End Property

    <System.ComponentModel.Category("e Screw Data"), System.ComponentModel.Description("Defines the number of starts or individual threads.")> _
    Public Property Number_of_Starts() As String
        Get
            ' Returns the clamped intStarts; the String return type converts the Integer
            ' implicitly.
            Return intStarts
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double
            Dim blnIsNumeric As Boolean
            If blnLocked Then Exit Property
            ' Unlike Pitch, this setter has no Try, so anything ExtractSimpleValue throws leaves
            ' the setter.
            ExtractSimpleValue(value, dblValue, 4, blnIsNumeric)
            If blnIsNumeric Then
                ' The comparison uses the entered text while the stored number is dblValue, and
                ' the intStarts setter then clamps it: "15" passes here but is stored as 10, "0"
                ' becomes 1, and 2.5 is rounded by the Integer conversion to 2.
                If value < 20 Then
                    intStarts = dblValue
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Category("e Screw Data"), Description("")> _
    Public Property Length_Screw() As String
        Get
            Return Format(dblScrewLength, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double
            Dim blnIsNumeric As Boolean
            If blnLocked Then Exit Property
            ' Like the other length setters, the value is stored whenever blnIsNumeric comes back
            ' true; no range check is applied here.
            ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumeric)
            If blnIsNumeric Then
                dblScrewLength = dblValue
            End If
        End Set
    End Property

    <System.ComponentModel.Category("e Screw Data"), System.ComponentModel.Description("Pitch Diameter is a theoretical diameter of the screw.")> _
    Public Property Pitch_Diameter() As String
        Get
            Return Format(dblPitchDiameter, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double
            Dim blnIsNumeric As Boolean
            If blnLocked Then Exit Property
            ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumeric)
            If blnIsNumeric Then
                ' Writes through the dblPitchDiameter property, whose own blnLocked check matches
                ' the one above.
                dblPitchDiameter = dblValue
            End If
        End Set
    End Property

    <System.ComponentModel.Category("e Screw Data"), System.ComponentModel.Description("Defines the outside diameter of the screw.  Changing this value will change the pitch diameter.")> _
    Public Property Screw_Outside_Diameter() As String
        Get
            Return Format(dblScrewOD, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double
            Dim blnIsNumeric As Boolean
            If blnLocked Then Exit Property
            ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumeric)
            If blnIsNumeric Then
                ' Stores the pitch diameter that yields the entered outside diameter under the
                ' current standard and pitch: full ACME at pitch 0.1 has addendum 0.025, so
                ' entering 1.05 stores 1.0. A later pitch or standard change then moves the
                ' outside diameter, not this stored value.
                dblPitchDiameter = dblValue - dblAddendum * 2
            End If
        End Set
    End Property

    <System.ComponentModel.Category("e Screw Data"), Description("")> _
    Public ReadOnly Property Lead() As String
        Get
            ' Pitch times starts, the same value as dblLead: pitch 0.1 with 3 starts gives a lead
            ' of 0.3.
            Return Format(dblPitch * intStarts, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Category("e Screw Data"), Description("")> _
    Public ReadOnly Property Basic_Thread_Height() As String
        Get
            ' Twice the addendum: 0.05 at pitch 0.1 for full ACME, 0.03 for Stub.
            Return Format(dblAddendum * 2, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Category("e Screw Data"), Description("")> _
    Public ReadOnly Property Basic_Thread_Thickness() As String
        Get
            ' Half the pitch, 0.05 at the default pitch, independent of the standard.
            Return Format(dblPitch / 2, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Category("e Screw Data"), Description("Displays the inside diameter of the nut.")> _
    Public ReadOnly Property Nut_Inside_Diameter() As String
        Get
            ' Shows dblNutBoreDiameter, the pitch diameter less two addenda: 0.95 at the defaults.
            Return Format(dblNutBoreDiameter, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Category("e Screw Data"), Description("Defines the length of the nut.")> _
    Public Property Length_Nut() As String
        Get
            Return Format(dblNutLength, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double
            Dim blnIsNumeric As Boolean
            If blnLocked Then Exit Property
            ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumeric)
            If blnIsNumeric Then dblNutLength = dblValue
        End Set
    End Property

    <System.ComponentModel.Category("e Screw Data"), Description("Defines the outside diameter of the nut blank.")> _
    Public Property Diameter_Nut_Blank() As String
        Get
            Return Format(dblNutBlankDiameter, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double
            Dim blnIsNumeric As Boolean
            If blnLocked Then Exit Property
            ExtractLinearValue(value, dblValue, 4, LengthUnits, blnIsNumeric)
            If blnIsNumeric Then dblNutBlankDiameter = dblValue
        End Set
    End Property

    <System.ComponentModel.Category("e Screw Data"), Description("Displays the pressure angle of the tooth.")> _
    Public ReadOnly Property Angle_of_Thread() As String
        Get
            ' Doubles the fixed 14.5 value of dblPressureAngle, so the displayed thread angle is
            ' always 29.
            Return Format(dblPressureAngle * 2, strDecimals & "0.0" & Angle_Units)
        End Get
    End Property

    <System.ComponentModel.Category("e Screw Data"), Description("")> _
    Public ReadOnly Property Allowance_on_Pitch_Diameter() As String
        Get
            ' Class-dependent: 0.008 for Class_2G at pitch diameter 1, 0 for Class_5G.
            Return Format(dblAllowancePitchDia, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Category("e Screw Data"), Description("")> _
    Public ReadOnly Property Allowance_on_Minor_Diameter() As String
        Get
            ' The minor and major allowances both switch from 0.02 to 0.01 on the same
            ' threads-per-inch test, so they always match.
            Return Format(dblAllowanceMinorDia, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Category("e Screw Data"), Description("")> _
    Public ReadOnly Property Allowance_on_Major_Diameter() As String
        Get
            Return Format(dblAllowanceMajorDia, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Category("e Screw Data"), Description("Addendum is the length of the thread from the pitch diameter to the major diameter.")> _
    Public ReadOnly Property Addendum() As String
        Get
            Return Format(dblAddendum, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Category("e Screw Data"), Description("Dedendum is the length of the thread from the pitch diameter to the minor diameter.")> _
    Public ReadOnly Property Dedendum() As String
        Get
            ' Addendum plus half the diametral allowance: 0.025 + 0.01 = 0.035 at the defaults.
            Return Format(dblDedendum, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Category("e Screw Data"), Description("")> _
    Public ReadOnly Property Basic_Tooth_Height() As String
        Get
            ' Addendum plus dedendum: 0.025 + 0.035 = 0.06 at the defaults.
            Return Format(dblWholeDepth, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Category("f External Threads"), Description("")> _
    Public ReadOnly Property Major_Diameter_Max_Ext() As String
        Get
            Return Format(dblBasicMajorDiameterMax, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblBasicMajorDiameterMax() As Double
        Get
            ' Identical to dblD and to dblScrewOD: 1.05 at the defaults.
            Return dblD
        End Get
    End Property

    <System.ComponentModel.Category("f External Threads"), Description("")> _
    Public ReadOnly Property Major_Diameter_Min_Ext() As String
        Get
            Return Format(dblMajorDiameterMinExt, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMajorDiameterMinExt() As Double
        Get
            ' Tolerance of 5% of the pitch, 0.005 at pitch 0.1. When that tolerance divided by
            ' Inch is under 0.005, a fixed 0.005 is subtracted instead, so the subtraction never
            ' drops below that floor.
            Dim dblTolerance As Double = 0.05 * dblPitch
            If dblTolerance / Inch < 0.005 Then Return dblBasicMajorDiameterMax - 0.005 Else Return dblBasicMajorDiameterMax - dblTolerance
        End Get
    End Property

    <System.ComponentModel.Category("f External Threads"), Description("")> _
    Public ReadOnly Property Pitch_Diameter_Max_Ext() As String
        Get
            Return Format(dblPitchDiameterMaxExt, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblD() As Double
        Get
            ' Basic major diameter, the pitch diameter plus two addenda: 1 + 2 × 0.025 = 1.05 at
            ' the defaults, or 1.03 for Stub at pitch 0.1.
            Return dblPitchDiameter + 2 * dblAddendum
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblPitchDiameterMaxExt() As Double
        Get
            ' Starts from dblE and takes off the class allowance: 1.0 − 0.008 = 0.992 for Class_2G
            ' at the defaults. A result whose ratio to Inch falls below 0.005 is replaced by
            ' 0.005.
            Dim dblValue As Double = dblE - dblAllowancePitchDia
            If dblValue / Inch < 0.005 Then Return 0.005 Else Return dblValue
        End Get
    End Property

    <System.ComponentModel.Category("f External Threads"), Description("")> _
    Public ReadOnly Property Pitch_Diameter_Min_Ext() As String
        Get
            Return Format(dblPitchDiameterMinExt, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblPitchDiameterMinExt() As Double
        Get
            ' Full ACME subtracts the selected class tolerance, Stub always the Class_2G one:
            ' 0.992 − 0.006 = 0.986 at the defaults.
            If ACME_Standard = Standards.ACME_Threads_B1_5_1977 Then
                Dim dblValue As Double = dblPitchDiameterMaxExt - dblTolerancePitchDia(ACME_Class)
                Return dblValue
            Else
                Dim dblStubValue As Double = dblPitchDiameterMaxExt - dblTolerancePitchDia(ClassACME.Class_2G)
                Return dblStubValue
            End If
        End Get
    End Property

    <System.ComponentModel.Category("f External Threads"), Description("")> _
    Public ReadOnly Property Minor_Diameter_Max_Ext() As String
        Get
            Return Format(dblMinorDiameterMaxExt, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMinorDiameterMaxExt() As Double
        Get
            ' One pitch below the pitch diameter, then 0.02 off at ten or fewer threads per inch,
            ' else 0.01: 1 − 0.1 − 0.02 = 0.88 at the defaults, where pitch 0.1 is exactly 10
            ' threads per inch.
            Dim dblValue As Double = dblPitchDiameter - dblPitch
            If dblThreadsPerInch <= 10 Then Return dblValue - 0.02 Else Return dblValue - 0.01
        End Get
    End Property

    <System.ComponentModel.Category("f External Threads"), Description("")> _
    Public ReadOnly Property Minor_Diameter_Min_Ext() As String
        Get
            Return Format(dblMinorDiameterMinExt, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMinorDiameterMinExt() As Double
        Get
            If ACME_Standard = Standards.ACME_Threads_B1_5_1977 Then
                ' Full ACME takes 1.5 class tolerances off the maximum and then subtracts the 0.02
                ' or 0.01 step once more: 0.88 − 0.009 − 0.02 = 0.851 at the defaults.
                Dim dblValue As Double = dblMinorDiameterMaxExt - 1.5 * dblTolerancePitchDia(ACME_Class)
                If dblThreadsPerInch <= 10 Then Return dblValue - 0.02 Else Return dblValue - 0.01
            Else
                ' Stub takes a single Class_2G tolerance off the maximum before the same step:
                ' 0.88 − 0.006 − 0.02 = 0.854 with the other defaults unchanged.
                Dim dblStubValue As Double = dblMinorDiameterMaxExt - dblTolerancePitchDia(ClassACME.Class_2G)
                If dblThreadsPerInch <= 10 Then Return dblStubValue - 0.02 Else Return dblStubValue - 0.01
            End If
        End Get
    End Property

    <System.ComponentModel.Category("f Internal Threads"), Description("")> _
    Public ReadOnly Property Major_Diameter_Min_Int() As String
        Get
            Return Format(dblMajorDiameterMinInt, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMajorDiameterMinInt() As Double
        Get
            ' Pitch diameter plus 0.02 or 0.01 by threads per inch: 1.02 at the defaults.
            If dblThreadsPerInch <= 10 Then Return dblPitchDiameter + 0.02 Else Return dblPitchDiameter + 0.01
        End Get
    End Property

    <System.ComponentModel.Category("f Internal Threads"), Description("")> _
    Public ReadOnly Property Major_Diameter_Max_Int() As String
        Get
            Return Format(dblMajorDiameterMaxInt, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMajorDiameterMaxInt() As Double
        Get
            ' Full ACME adds the same step again (1.02 + 0.02 = 1.04 at the defaults); Stub adds
            ' the Class_2G tolerance instead (1.02 + 0.006 = 1.026).
            If ACME_Standard = Standards.ACME_Threads_B1_5_1977 Then
                If dblThreadsPerInch <= 10 Then Return dblMajorDiameterMinInt + 0.02 Else Return dblMajorDiameterMinInt + 0.01
            Else
                Return dblMajorDiameterMinInt + dblTolerancePitchDia(ClassACME.Class_2G)
            End If
        End Get
    End Property

    <System.ComponentModel.Category("f Internal Threads"), Description("")> _
    Public ReadOnly Property Pitch_Diameter_Min_Int() As String
        Get
            Return Format(dblE, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblE() As Double
        Get
            ' Major diameter less half a pitch. For full ACME the addendum is a quarter pitch, so
            ' this equals the pitch diameter (1.05 − 0.05 = 1.0). For Stub at pitch 0.1 it is 1.03
            ' − 0.05 = 0.98.
            Return dblBasicMajorDiameterMax - 0.5 * dblPitch
        End Get
    End Property

    <System.ComponentModel.Category("f Internal Threads"), Description("")> _
    Public ReadOnly Property Pitch_Diameter_Max_Int() As String
        Get
            Return Format(dblPitchDiameterMaxInt, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblPitchDiameterMaxInt() As Double
        Get
            ' Adds the class tolerance to dblE for full ACME and the Class_2G tolerance for Stub:
            ' 1.0 + 0.006 = 1.006 at the defaults.
            If ACME_Standard = Standards.ACME_Threads_B1_5_1977 Then Return dblE + dblTolerancePitchDia(ACME_Class) Else Return dblE + dblTolerancePitchDia(ClassACME.Class_2G)
        End Get
    End Property

    <System.ComponentModel.Category("f Internal Threads"), Description("")> _
    Public ReadOnly Property Minor_Diameter_Min_Int() As String
        Get
            Return Format(dblK, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblK() As Double
        Get
            ' One pitch below the pitch diameter, 0.9 at the defaults; shared by both internal
            ' minor limits.
            Return dblPitchDiameter - dblPitch
        End Get
    End Property

    <System.ComponentModel.Category("f Internal Threads"), Description("")> _
    Public ReadOnly Property Minor_Diameter_Max_Int() As String
        Get
            Return Format(dblMinorDiameterMaxInt, strDecimals & LengthUnits)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMinorDiameterMaxInt() As Double
        Get
            ' Full ACME adds 5% of the pitch with the same Inch-based 0.005 floor used by
            ' dblMajorDiameterMinExt; Stub adds the 5% with no floor.
            If ACME_Standard = Standards.ACME_Threads_B1_5_1977 Then
                Dim dblTolerance As Double = 0.05 * dblPitch
                If dblTolerance / Inch < 0.005 Then Return dblK + 0.005 Else Return dblK + dblTolerance
            Else
                Return dblK + 0.05 * dblPitch
            End If
        End Get
    End Property
#End Region
    Public Sub SwitchUnits(ByVal Value As ciUnits)
        If Value <> Units Then Exit Sub

    End Sub

    <System.ComponentModel.Category("b Part Modeling"), System.ComponentModel.Description("The measurement units must be inches for ACME Screws.")>
    Public Overrides Property Units() As ciUnits
        Get
            ' Always reports Inches, and the setter stores Inches whatever is passed, so the unit
            ' system cannot be changed through this property.
            Return ciUnits.Inches
        End Get
        Set(ByVal value As ciUnits)
            Me.m_intUnits = ciUnits.Inches
        End Set
    End Property

#Region " Properties - HIDDEN "
    <System.ComponentModel.Browsable(False)>
    Public Property dblHelixAngle() As Double
        Get
            ' Fixed at zero; assignments are discarded.
            Return 0#
        End Get
        Set(ByVal value As Double)

        End Set
    End Property


    <System.ComponentModel.Browsable(False)>
    Public Property dblPitchDiameter() As Double
        Get
            Return m_dblPitchDiameter
        End Get
        Set(ByVal value As Double)
            ' Every derived diameter reads this value, so one blocked write leaves the whole
            ' thread geometry unchanged.
            If blnLocked Then Exit Property
            m_dblPitchDiameter = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property dblScrewOD() As Double
        Get
            ' Outside diameter derived from the stored pitch diameter, not stored itself.
            Return dblPitchDiameter + dblAddendum * 2
        End Get
        Set(ByVal value As Double)
            ' Goes through the dblPitchDiameter property, so blnLocked is respected here too; the
            ' addendum used is the one for the current standard and pitch.
            dblPitchDiameter = value - dblAddendum * 2
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblPressureAngle() As Double
        Get
            ' Constant flank angle in degrees; the tooth sketches convert it to radians for the
            ' tangent, sine and cosine terms.
            Return 14.5
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblAddendum() As Double
        Get
            ' Coefficient times pitch: 0.25 × 0.1 = 0.025 full, 0.15 × 0.1 = 0.015 Stub.
            Return dblAddendumCoef * dblPitch
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblChamfer() As Double
        Get
            ' Half the addendum, 0.0125 at the defaults; used by the revolve sketches. The Draw
            ' methods compute their own fixed chamfer instead.
            Return dblAddendum * 0.5
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblDedendum() As Double
        Get
            ' At pitch 0.05 (20 threads per inch) this is 0.0125 + 0.005 = 0.0175, since the
            ' diametral allowance drops to 0.01.
            Return dblAddendum + dblAllowanceDiametral / 2
        End Get
    End Property


    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblWholeDepth() As Double
        Get
            ' Full thread depth used for display; the tooth sketches use addendum and dedendum
            ' separately.
            Return dblAddendum + dblDedendum
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblThreadsPerInch() As Double
        Get
            ' Taken as 1 / dblPitch whatever the number of starts, so pitch 0.2 gives 5. Every
            ' allowance switches from 0.02 to 0.01 once this exceeds 10. A
            ' pitch of zero gives Infinity, which lands in the 0.01 branch.
            Return 1 / dblPitch
        End Get
    End Property

#End Region

#Region " GearTooth Dimensions/Calculations - HIDDEN"
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblAllowanceMinorDia() As Double
        Get
            ' The same threads-per-inch test as the other allowances: pitch 0.1 (exactly 10) still
            ' takes 0.02, while pitch 0.09 (about 11.1) takes 0.01.
            If dblThreadsPerInch <= 10 Then Return 0.02 Else Return 0.01
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblAllowanceMajorDia() As Double
        Get
            If dblThreadsPerInch <= 10 Then Return 0.02 Else Return 0.01
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblAllowancePitchDia() As Double
        Get
            ' Grows with the square root of the pitch diameter: diameter 4 gives 2 × 0.008 = 0.016
            ' for Class_2G. Case Else covers Class_5G and any value outside the enum, both 0.
            Select Case ACME_Class
                Case ClassACME.Class_2G
                    Return Math.Sqrt(dblPitchDiameter) * 0.008
                Case ClassACME.Class_3G
                    Return Math.Sqrt(dblPitchDiameter) * 0.006
                Case ClassACME.Class_4G
                    Return Math.Sqrt(dblPitchDiameter) * 0.004
                Case Else 'ClassACME.Class_5G
                    Return 0
            End Select
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Default Public ReadOnly Property dblTolerancePitchDia(ByVal myACMEClass As ClassACME) As Double
        Get
            Select Case myACMEClass
                Case ClassACME.Class_2G
                    Return Math.Sqrt(dblPitchDiameter) * 0.006
                Case ClassACME.Class_3G
                    Return Math.Sqrt(dblPitchDiameter) * 0.0028
                Case ClassACME.Class_4G
                    Return Math.Sqrt(dblPitchDiameter) * 0.002
                Case ClassACME.Class_5G
                    Return Math.Sqrt(dblPitchDiameter) * 0.0016
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblAllowanceDiametral() As Double
        Get
            ' Half of this value feeds dblDedendum.
            If dblThreadsPerInch <= 10 Then Return 0.02 Else Return 0.01
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMinorDiameter() As Double
        Get
            ' Pitch diameter less two dedenda: 1 − 0.07 = 0.93 at the defaults; DrawNut uses it as
            ' the diameter of its first profile point.
            Return dblPitchDiameter - 2 * dblDedendum
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblHelicalFactor() As Double
        Get
            Return 1
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblLead() As Double
        Get
            ' Same product as the Lead display; the helix drawing and dblWormLead in the CAD
            ' output both rely on it.
            Return dblPitch * intStarts
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property dblPitch() As Double
        Get
            Return m_dblPitch

        End Get
        Set(ByVal value As Double)
            ' Stores any value as given; the blnLocked and zero checks exist only in the Pitch
            ' string setter.
            m_dblPitch = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblAddendumCoef() As Double
        Get
            ' Reads the field directly rather than ACME_Standard; 9999 is returned only for a
            ' value outside both Standards members.
            Select Case m_strACMEStandard
                Case Standards.ACME_Threads_B1_5_1977
                    Return 0.25
                Case Standards.Stub_ACME_Threads_B1_5_1977
                    Return 0.15
            End Select
            Return 9999
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property dblScrewLength() As Double
        Get
            Return m_dblScrewLength
        End Get
        Set(ByVal value As Double)
            m_dblScrewLength = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property dblNutLength() As Double
        Get
            Return m_dblNutLength
        End Get
        Set(ByVal value As Double)
            m_dblNutLength = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property dblNutBlankDiameter() As Double
        Get
            Return m_dblNutBlankDiameter
        End Get
        Set(ByVal value As Double)
            m_dblNutBlankDiameter = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblNutBoreDiameter() As Double
        Get
            ' Pitch diameter less two addenda: 0.95 at the defaults. The nut revolve sketch halves
            ' it for its bore radius.
            Return dblPitchDiameter - 2 * dblAddendum
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMidPlaneScrew() As Double
        Get
            ' Half of each length, the same quantity the profiles and Draw methods compute inline.
            Return dblScrewLength / 2
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblMidPlaneNut() As Double
        Get
            Return dblNutLength / 2
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property intStarts() As Integer
        Get
            Return m_intStarts
        End Get
        Set(ByVal value As Integer)
            ' Clamps rather than rejects: 0 or negative becomes 1 and 11 or more becomes 10.
            If value < 1 Then value = 1
            If value > 10 Then value = 10
            m_intStarts = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property intNumberOfTeeth() As Integer
        Get
            ' Always equal to intStarts, so the screw's pattern increment 2π / intNumberOfTeeth
            ' matches the nut's 2π / intStarts.
            Return intStarts
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property blnCCW() As Boolean
        Get
            ' True for Right_Hand; passed as the handedness flag to every pitch-helix call in the
            ' Draw methods.
            If m_Direction = Direction.Right_Hand Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property colAuxiliarySketchScrew() As Collection
        Get
            ' Builds a new one-entity collection on each read: a construction circle at the origin
            ' with the pitch diameter, a diameter dimension named PitchDiameter in slot 0, and a
            ' concentric relation in slot 1 with partner 0.
            Dim Circle As CircleCI
            Dim Collect As New Collection
            Circle = New CircleCI
            Collect.Add(New CircleCI)
            Circle = Collect(Collect.Count)
            Circle.Xc = 0  'Center Point
            Circle.Yc = 0  'Center Point
            Circle.Zc = 0  'Center Point
            Circle.Diameter = dblPitchDiameter
            Circle.DimensionName(0) = "PitchDiameter"
            Circle(0) = EntitiesCI.DimensionOrient.Diameter
            Circle.DimX(0) = dblPitchDiameter
            Circle.DimY(0) = dblPitchDiameter
            Circle.Construction = True
            Circle(1) = EntitiesCI.DimensionOrient.Concentric
            Circle.DimensionPartner(1) = 0
            Return Collect
        End Get
        Set(ByVal value As Collection)
            m_colAuxiliarySketch = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property colAuxiliarySketchNut() As Collection
        Get
            ' Produces the same circle as the screw version; both parts anchor their auxiliary
            ' sketch on the pitch diameter.
            Dim Circle As CircleCI
            Dim Collect As New Collection
            Dim Prec As Single
            Circle = New CircleCI
            Prec = Inch

            Collect.Add(New CircleCI)
            Circle = Collect(Collect.Count)
            Circle.Xc = 0  'Center Point
            Circle.Yc = 0  'Center Point
            Circle.Zc = 0  'Center Point
            Circle.Diameter = dblPitchDiameter
            Circle.DimensionName(0) = "PitchDiameter"
            Circle(0) = EntitiesCI.DimensionOrient.Diameter
            Circle.DimX(0) = dblPitchDiameter
            Circle.DimY(0) = dblPitchDiameter
            Circle.Construction = True
            Circle(1) = EntitiesCI.DimensionOrient.Concentric
            Circle.DimensionPartner(1) = 0
            Return Collect
        End Get
        Set(ByVal value As Collection)
            m_colAuxiliarySketch = value
        End Set
    End Property


    Public Sub New(ByVal Name As String)

        ' strName feeds every feature and sketch name built by the CAD properties.
        Me.strName = Name

        ' The Units setter ignores its argument, so this always leaves the part in inches.
        Me.Units = ciUnits.Inches

    End Sub

    Public Shared Sub DrawACMESet(ByVal Acme As ACMEScrewThreadSet, ByVal myAP As AssyPosition, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)

        ' The nut is drawn before the screw, so the screw's strokes are painted over the nut's
        ' where they overlap.
        ACMEScrewThreadSet.DrawNut(Acme, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
        ACMEScrewThreadSet.DrawScrew(Acme, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)

    End Sub

    Public Shared Sub DrawScrew(ByVal ACME As ACMEScrewThreadSet, ByVal myAP As AssyPosition, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        ' A translucent copy (alpha 120) of the caller's pen, one device pixel wide; it is
        ' disposed at the end of this method.
        Dim myPenLight As New Pen(Color.FromArgb(120, myPen.Color), 1 / G.DpiX)
        Dim i As Short
        Dim j As Single
        Dim k As Single
        Dim Coords(4, 1) As Double
        ' A fixed chamfer of 1/32 scaled by Inch, independent of the dblChamfer property used by
        ' the CAD sketches.
        Dim dblChamfer As Double = (1 / 32 * ACME.Inch) '.03125

        'Start
        Coords(0, 0) = 0
        Coords(0, 1) = 0
        'Corner
        Coords(1, 0) = ACME.dblScrewLength / 2
        ' Column 0 holds axial position and column 1 a diameter (not a radius) for the half
        ' profile from the centre out to one end.
        Coords(1, 1) = ACME.dblScrewOD
        'Chamfer Start
        Coords(2, 0) = ACME.dblScrewLength / 2
        Coords(2, 1) = ACME.dblScrewOD - dblChamfer * 2
        'Chamfer End
        Coords(3, 0) = (ACME.dblScrewLength / 2 - dblChamfer)
        Coords(3, 1) = ACME.dblScrewOD
        'Face Edge
        Coords(4, 0) = 0
        Coords(4, 1) = ACME.dblScrewOD
        'Revolve 3dxyz
        DrawRoutines.DrawRingFace3dRev2(G, myPenLight, 0, ACME.dblScrewOD - dblChamfer * 2, 0, 0, ACME.dblScrewLength / 2, ACME.dblScrewLength / 2, False, 0, 0, myAP.dblX, -myAP.dblY, myAP.dblZ, sngEW, sngNS, 60, Scale, 0.25, False, Default1.objOptions.Shaded_Display_Near_Side)
        '3d circle
        DrawRoutines.DrawCircle3d(G, myPenLight, Coords(3, 1), (myAP.dblX), (-myAP.dblY), (myAP.dblZ + ACME.dblScrewLength / 2 - dblChamfer), 0, sngEW, sngNS,
              60, Scale / ACME.Inch, 0.25, False, 0)
        'Revolve 3dxyz
        DrawRoutines.DrawRingFace3dRev2(G, myPenLight, 0, ACME.dblScrewOD - dblChamfer * 2, 0, 0, -ACME.dblScrewLength / 2, -ACME.dblScrewLength / 2, True, 0, 0, (myAP.dblX), (-myAP.dblY), (myAP.dblZ), sngEW, sngNS,
              60, Scale, 0.25, False, Default1.objOptions.Shaded_Display_Near_Side)
        'Draws the circle for the chamfer on the blend end.
        DrawRoutines.DrawCircle3d(G, myPenLight, Coords(3, 1), myAP.dblX, -myAP.dblY, (myAP.dblZ - ACME.dblScrewLength / 2 + dblChamfer), 0, sngEW, sngNS, 60, Scale / ACME.Inch, 0.25, False, 0)

        ' Draws a surface band only between points at different axial positions: pair 1–2 shares
        ' the end position and is skipped, while pairs 2–3 and 3–4 are drawn.
        For i = 1 To 3
            If Not (Coords(i, 0) = Coords(i + 1, 0)) Then
                DrawRoutines.DrawEdgesBetween2Circles(G, myPenLight, "Z", Coords(i, 1), (myAP.dblX), (-myAP.dblY), (myAP.dblZ + Coords(i + 1, 0)), Coords(i + 1, 1), (myAP.dblX), (-myAP.dblY), (myAP.dblZ + Coords(i, 0)), 0, sngEW, sngNS, Scale / ACME.Inch)
            End If
        Next
        ' Walks the same points backward with axial offsets negated, drawing the mirror image on
        ' the other end; again only pairs at different positions are drawn.
        For i = 4 To 2 Step -1
            If Not (Coords(i, 0) = Coords(i - 1, 0)) Then
                DrawRoutines.DrawEdgesBetween2Circles(G, myPenLight, "Z", Coords(i, 1), (myAP.dblX), (-myAP.dblY), (myAP.dblZ - Coords(i - 1, 0)), Coords(i - 1, 1), (myAP.dblX), (-myAP.dblY), (myAP.dblZ - Coords(i, 0)), 0, sngEW, sngNS, Scale / ACME.Inch)
            End If
        Next
        ' Pitch helices are skipped while blnMouseDownSmoothing is set.
        If Not blnMouseDownSmoothing Then
            Dim myPitchLine As New Pen(Color.FromArgb(Default1.objOptions.Style.Color_Pitch_Line_Intensity, Default1.objOptions.Style.Color_Pitch_Line), 1 / G.DpiX)
            ' A dash-dot pattern marks pitch lines apart from the solid body edges.
            Dim myPitchPattern() As Single = {2.0F, 2.0F, 15.0F, 2.0F, 2.0F, 2.0F}
            myPitchLine.DashPattern = myPitchPattern
            ' Half the screw length in leads: 2 / 2 / 0.1 / 1 = 10 at the defaults, 5 with two
            ' starts.
            Dim gearLength As Single = CSng(ACME.dblScrewLength / 2 / ACME.dblPitch / ACME.intStarts)

            ' Starting phase of the first helix: odd starts use 3π/2, 4 or 8 starts use π /
            ' starts, and 2, 6 or 10 starts use 0.
            If Formulas.IsEven(ACME.intStarts) Then
                If ACME.intStarts = 4 Or ACME.intStarts = 8 Then
                    k = Math.PI / (ACME.intStarts)
                Else
                    k = 0.0!
                End If
            Else
                k = Math.PI * 3 / 2
            End If
            ' One helix pair per start, spaced a full turn divided by the starts: 3 starts gives
            ' about 2.094 rad.
            Dim Period As Double = 2 * Math.PI / ACME.intStarts
            'Up to Half Length of Pitch Line
            For j = 0 To (2 * Math.PI - Period + 0.001) Step CSng(Period)

                ' Each start gets two helices, starting at ±0.4 of the screw length from −dblZ and
                ' drawn in opposite directions (1 and −1), each given a fifth of gearLength. The
                ' division by π/180 converts Rotation from radians to degrees. The 0.001 in the
                ' loop bound keeps the last start despite Single rounding of the step.
                DrawRoutines.DrawHelixByPitchAndRevolutions(G, myPitchLine, ACME.dblPitchDiameter, 0, (-myAP.dblZ) + (0.4 * ACME.dblScrewLength), ACME.dblLead, gearLength * 0.2, k + j, 1, ACME.blnCCW, myAP.dblX, -myAP.dblY, 0, -myAP.sngMateCompensateAngle, sngEW, sngNS, (Rotation / (Math.PI / 180)), 12, Scale / ACME.Inch, 0.25)
                DrawRoutines.DrawHelixByPitchAndRevolutions(G, myPitchLine, ACME.dblPitchDiameter, 0, (-myAP.dblZ) - (0.4 * ACME.dblScrewLength), ACME.dblLead, gearLength * 0.2, k + j, -1, ACME.blnCCW, myAP.dblX, -myAP.dblY, 0, -myAP.sngMateCompensateAngle, sngEW, sngNS, (Rotation / (Math.PI / 180)), 20, Scale / ACME.Inch, 0.25)

            Next
            ' Both pens are created per call, so each is disposed before returning.
            myPitchLine.Dispose()
        End If
        myPenLight.Dispose()
    End Sub

    Public Shared Sub DrawNut(ByVal ACME As ACMEScrewThreadSet, ByVal myAP As AssyPosition, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        ' Mirrors DrawScrew but builds the profile from the nut bore and blank diameters and adds
        ' a bore.
        Dim myPenLight As New Pen(Color.FromArgb(120, myPen.Color), 1 / G.DpiX)
        Dim i As Short
        Dim j As Single
        Dim k As Single
        Dim Coords(4, 1) As Double
        Dim dblChamfer As Double = (1 / 32 * ACME.Inch) '.03125

        'Start
        Coords(0, 0) = 0
        ' Unlike the screw, point 0 differs axially from point 1, so the loops below start at 0
        ' and also draw the segment from the centre to the end face.
        Coords(0, 1) = ACME.dblMinorDiameter
        'Corner
        Coords(1, 0) = ACME.dblNutLength / 2
        Coords(1, 1) = ACME.dblNutBoreDiameter
        'Chamfer Start
        Coords(2, 0) = ACME.dblNutLength / 2
        Coords(2, 1) = ACME.dblNutBlankDiameter - dblChamfer * 2
        'Chamfer End
        Coords(3, 0) = (ACME.dblNutLength / 2 - dblChamfer)
        Coords(3, 1) = ACME.dblNutBlankDiameter
        'Face Edge
        Coords(4, 0) = 0
        Coords(4, 1) = ACME.dblNutBlankDiameter
        'Revolve 3dxyz
        DrawRoutines.DrawRingFace3dRev2(G, myPenLight, ACME.dblNutBoreDiameter + dblChamfer * 2, ACME.dblNutBlankDiameter - dblChamfer * 2, 0, 0, ACME.dblNutLength / 2, ACME.dblNutLength / 2, False, 0, 0, myAP.dblX, -myAP.dblY, myAP.dblZ, sngEW, sngNS, 60, Scale, 0.25, False, Default1.objOptions.Shaded_Display_Near_Side)
        '3d circle
        DrawRoutines.DrawCircle3d(G, myPenLight, Coords(3, 1), (myAP.dblX), (-myAP.dblY), (myAP.dblZ + ACME.dblNutLength / 2 - dblChamfer), 0, sngEW, sngNS,
              60, Scale / ACME.Inch, 0.25, False, 0)
        'Revolve 3dxyz
        DrawRoutines.DrawRingFace3dRev2(G, myPenLight, ACME.dblNutBoreDiameter + dblChamfer * 2, ACME.dblNutBlankDiameter - dblChamfer * 2, 0, 0, -ACME.dblNutLength / 2, -ACME.dblNutLength / 2, True, 0, 0, (myAP.dblX), (-myAP.dblY), (myAP.dblZ), sngEW, sngNS,
              60, Scale, 0.25, False, Default1.objOptions.Shaded_Display_Near_Side)
        'Draws the circle for the chamfer on the blend end.
        DrawRoutines.DrawCircle3d(G, myPenLight, Coords(3, 1), myAP.dblX, -myAP.dblY, (myAP.dblZ - ACME.dblNutLength / 2 + dblChamfer), 0, sngEW, sngNS, 60, Scale / ACME.Inch, 0.25, False, 0)

        ' Pair 0–1 and pairs 2–3 and 3–4 differ axially and are drawn; pair 1–2 shares the end
        ' position and is skipped.
        For i = 0 To 3
            If Not (Coords(i, 0) = Coords(i + 1, 0)) Then
                DrawRoutines.DrawEdgesBetween2Circles(G, myPenLight, "Z", Coords(i, 1), (myAP.dblX), (-myAP.dblY), (myAP.dblZ + Coords(i + 1, 0)), Coords(i + 1, 1), (myAP.dblX), (-myAP.dblY), (myAP.dblZ + Coords(i, 0)), 0, sngEW, sngNS, Scale / ACME.Inch)
            End If
        Next

        ' Mirrors the walk above with negated offsets, covering the other end of the nut.
        For i = 4 To 1 Step -1
            If Not (Coords(i, 0) = Coords(i - 1, 0)) Then
                DrawRoutines.DrawEdgesBetween2Circles(G, myPenLight, "Z", Coords(i, 1), (myAP.dblX), (-myAP.dblY), (myAP.dblZ - Coords(i - 1, 0)), Coords(i - 1, 1), (myAP.dblX), (-myAP.dblY), (myAP.dblZ - Coords(i, 0)), 0, sngEW, sngNS, Scale / ACME.Inch)
            End If
        Next

        'Draw bore.
        With ACME
            ' Draws a plain bore (Bore_only) of the nut bore diameter spanning the full nut
            ' length, from −half length to +half length.
            DrawRoutines.DrawBoreRev2(G, myPenLight, "X", .dblNutBoreDiameter, dblChamfer, (-ACME.dblNutLength / 2), ACME.dblNutLength / 2, HubBore.BoreKeyway.Bore_only, 0, 0, myAP.sngMateCompensateAngle, 0, 0, 0, 0, 0, myAP.dblX, -myAP.dblY, myAP.dblZ, myAP.dblBevelShaftAngle, myAP.sngMateCompensateAngle, sngEW, sngNS, Scale)
        End With

        If Not blnMouseDownSmoothing Then
            Dim myPitchLine As New Pen(Color.FromArgb(Default1.objOptions.Style.Color_Pitch_Line_Intensity, Default1.objOptions.Style.Color_Pitch_Line), 1 / G.DpiX)
            Dim myPitchPattern() As Single = {2.0F, 2.0F, 15.0F, 2.0F, 2.0F, 2.0F}
            myPitchLine.DashPattern = myPitchPattern
            ' Half the nut length in leads: 1 / 2 / 0.1 / 1 = 5 at the defaults. Both helices
            ' start at −dblZ and receive the full value, unlike the screw's split fifths.
            Dim gearLength As Single = CSng(ACME.dblNutLength / 2 / ACME.dblPitch / ACME.intStarts)

            If Formulas.IsEven(ACME.intStarts) Then
                If ACME.intStarts = 4 Or ACME.intStarts = 8 Then
                    k = Math.PI / (ACME.intStarts)
                Else
                    k = 0.0!
                End If
            Else
                k = Math.PI * 3 / 2
            End If
            Dim Period As Double = 2 * Math.PI / ACME.intStarts
            'Up to Half Length of Pitch Line
            For j = 0 To (2 * Math.PI - Period + 0.001) Step CSng(Period)

                ' The two calls differ only in direction (1 and −1), extending the pitch line both
                ' ways from the nut's centre.
                DrawRoutines.DrawHelixByPitchAndRevolutions(G, myPitchLine, ACME.dblPitchDiameter, 0, (-myAP.dblZ), ACME.dblLead, gearLength, k + j, 1, ACME.blnCCW, myAP.dblX, -myAP.dblY, 0, -myAP.sngMateCompensateAngle, sngEW, sngNS, (Rotation / (Math.PI / 180)), 20, Scale / ACME.Inch, 0.25)
                DrawRoutines.DrawHelixByPitchAndRevolutions(G, myPitchLine, ACME.dblPitchDiameter, 0, (-myAP.dblZ), ACME.dblLead, gearLength, k + j, -1, ACME.blnCCW, myAP.dblX, -myAP.dblY, 0, -myAP.sngMateCompensateAngle, sngEW, sngNS, (Rotation / (Math.PI / 180)), 20, Scale / ACME.Inch, 0.25)
            Next
            myPitchLine.Dispose()
        End If
        myPenLight.Dispose()
    End Sub

#End Region

#Region "Cooresponding Part to Mate Properties"

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property PartCADScrew() As PartFeaturesALL
        Get
            ' A full 360-degree revolve.
            Dim gAngle As Single = 360

            Dim GearPart As New PartFeaturesALL
            GearPart.Units = Inch
            GearPart.PartName = strName & ".Gear"

            'PartFeatures:  Base Revolve
            Dim LineRevolve As New LineCI
            ' The revolve axis is a fixed construction line along X through the origin, the same
            ' axis the revolve profile is built about.
            LineRevolve.Xs = 0
            LineRevolve.Ys = 0
            LineRevolve.Xe = 1
            LineRevolve.Ye = 0
            LineRevolve.Construction = True
            LineRevolve.Restraint(0) = EntitiesCI.Restraints.Fixed
            GearPart.SketchRevolveBase.Axis = LineRevolve
            GearPart.SketchRevolveBase.Name = strName
            GearPart.SketchRevolveBase.Degrees = gAngle
            GearPart.SketchRevolveBase.IsCut = False
            ' colScrewRevolve is rebuilt from current values on this read, so the returned part
            ' reflects the inputs at call time.
            GearPart.SketchRevolveBase.SketchCI.Entities = Me.colScrewRevolve
            GearPart.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            GearPart.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & strName

            'PartFeatures:  WormHelix
            With GearPart.WormHelix
                .StartPlane = PartFeaturesALL.PlanesCI.Front
                .dblHelixDiameter = dblPitchDiameter
                ' CShort rounds: 2 / 2 / 0.1 + 1 = 11, placing the helix plane 1.1 from the start
                ' plane, one pitch past half the screw length. colScrewToothEntities computes the
                ' same offset, keeping its profile on that plane.
                Dim PlaneCount As Short = CShort(dblScrewLength / 2 / dblPitch + 1)
                .dblPlaneOffset = PlaneCount * dblPitch
                .HelixPlane = PartFeaturesALL.PlanesCI.WormHelixPlane
                .HelixName = "GearHelix" & strName 'Gear.  Null Default
                ' dblWormLead is pitch times starts, so a multi-start thread advances further per
                ' turn.
                .dblWormLead = dblPitch * intStarts
                ' Both hands set Reversed True and FlipPlaneDirection False; only Clockwise
                ' separates right from left hand.
                If Hand_Direction = Direction.Right_Hand Then 'Right Hand
                    .Reversed = True
                    .FlipPlaneDirection = False
                    .Clockwise = True
                Else 'Left Hand
                    .Reversed = True
                    .FlipPlaneDirection = False
                    .Clockwise = False
                End If
                .SketchName = "SketchHelix" & strName
                .intWormThreads = intStarts
                .CutName = "ToothCut" & strName
                .IsCut = True
                ' The screw tooth profile is a closed loop used as a cut (IsCut True) swept along
                ' the helix.
                .SketchCI.Entities = Me.colScrewToothEntities
                .SketchCI.SketchName = "SketchTooth" & strName
                .SketchCI.Plane = PartFeaturesALL.PlanesCI.Top
                .ToothPlaneName = "ToothPlane" & strName
                .HelixPlaneName = "HelixPlane" & strName
            End With

            'PartFeatures:  SketchExtrudeTooth
            GearPart.SketchExtrudeTooth.Name = "ToothExtrudeCut"

            'PartFeatures:  Pattern
            GearPart.Pattern.Name = "Pattern" & strName
            GearPart.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
            ' One thread cut per start, spaced evenly: 4 starts gives π/2. TeethToPattern is set
            ' to the same count.
            GearPart.Pattern.RepeatIncrement = 2 * Math.PI / Me.intNumberOfTeeth
            GearPart.Pattern.dblPatternRadius = Me.dblPitchDiameter / 2
            GearPart.Pattern.PatternType = EntitiesCI.PatternType.Circular
            GearPart.Pattern.TeethToPattern = Me.intStarts

            ' The auxiliary sketch holds only the pitch-diameter construction circle.
            GearPart.AuxiliarySketch.SketchCI.Entities = Me.colAuxiliarySketchScrew
            GearPart.AuxiliarySketch.SketchCI.SketchName = "AuxiliarySketch" & strName
            GearPart.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            GearPart.AuxiliarySketch.Depth1 = 0
            GearPart.AuxiliarySketch.Depth2 = 0

            Return GearPart

        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property PartCADNut() As PartFeaturesALL
        Get
            Dim gAngle As Single = 360

            Dim GearPart As New PartFeaturesALL
            GearPart.Units = Inch
            ' Same structure as PartCADScrew, but the name suffix, revolve profile, plane offset
            ' and tooth profile come from the nut.
            GearPart.PartName = strName & ".Worm"

            'PartFeatures:  Base Revolve
            Dim LineRevolve As New LineCI
            LineRevolve.Xs = 0
            LineRevolve.Ys = 0
            LineRevolve.Xe = 1
            LineRevolve.Ye = 0
            LineRevolve.Construction = True
            LineRevolve.Restraint(0) = EntitiesCI.Restraints.Fixed
            GearPart.SketchRevolveBase.Axis = LineRevolve
            GearPart.SketchRevolveBase.Name = strName
            GearPart.SketchRevolveBase.Degrees = gAngle
            GearPart.SketchRevolveBase.IsCut = False
            GearPart.SketchRevolveBase.SketchCI.Entities = Me.colNutRevolve
            GearPart.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            GearPart.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & strName

            ' Set here only; PartCADScrew leaves HelicalGearTooth untouched.
            GearPart.HelicalGearTooth.HelixPlaneName = "HelixPlane" & strName

            'PartFeatures:  WormHelix
            With GearPart.WormHelix
                .StartPlane = PartFeaturesALL.PlanesCI.Front
                .dblHelixDiameter = dblPitchDiameter
                ' Uses the nut length: 1 / 2 / 0.1 + 1 = 6 at the defaults, an offset of 0.6,
                ' matching colNutToothEntities.
                Dim PlaneCount As Short = CShort(dblNutLength / 2 / dblPitch + 1)
                .dblPlaneOffset = PlaneCount * dblPitch
                .HelixPlane = PartFeaturesALL.PlanesCI.WormHelixPlane
                .HelixName = "GearHelix" & strName 'Gear.  Null Default
                .dblWormLead = dblPitch * intStarts
                If Hand_Direction = Direction.Right_Hand Then 'Right Hand
                    .Reversed = True
                    .FlipPlaneDirection = False
                    .Clockwise = True
                Else 'Left Hand
                    .Reversed = True
                    .FlipPlaneDirection = False
                    .Clockwise = False
                End If
                .SketchName = "SketchHelix" & strName
                .intWormThreads = intStarts
                .CutName = "ToothCut" & strName
                .IsCut = True
                .SketchCI.Entities = Me.colNutToothEntities
                .SketchCI.SketchName = "SketchTooth" & strName
                .SketchCI.Plane = PartFeaturesALL.PlanesCI.Top
                .ToothPlaneName = "ToothPlane" & strName
                .HelixPlaneName = "HelixPlane" & strName
            End With

            'PartFeatures:  SketchExtrudeTooth
            GearPart.SketchExtrudeTooth.Name = "ToothExtrudeCut"

            'PartFeatures:  Pattern
            GearPart.Pattern.Name = "PatternThread" & strName
            GearPart.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
            ' intStarts equals intNumberOfTeeth, so the increment matches the screw's.
            GearPart.Pattern.RepeatIncrement = 2 * Math.PI / Me.intStarts
            GearPart.Pattern.dblPatternRadius = Me.dblPitchDiameter / 2
            GearPart.Pattern.PatternType = EntitiesCI.PatternType.Circular
            GearPart.Pattern.TeethToPattern = Me.intStarts

            GearPart.AuxiliarySketch.SketchCI.Entities = Me.colAuxiliarySketchNut
            GearPart.AuxiliarySketch.SketchCI.SketchName = "AuxiliarySketch" & strName
            GearPart.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            GearPart.AuxiliarySketch.Depth1 = 0
            GearPart.AuxiliarySketch.Depth2 = 0

            Return GearPart

        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property colNutToothEntities() As Collection

        Get
            Dim myLineCI As New LineCI
            Dim ArcByCSECI As New ArcByCSECI
            Dim myCol As New Collection
            Dim Y(3) As Double
            Dim X(3) As Double
            Dim y1, a, h As Double
            Dim Z(6) As Double
            Dim X1(6) As Double
            ' Radius of the nut thread root, outside the pitch radius: 0.5 + 0.035 = 0.535 at the
            ' defaults.
            Dim PitchRadius As Double = Me.dblPitchDiameter / 2 + Me.dblDedendum
            ' Holds the tangent of 14.5 degrees, about 0.2586, used to lean the flanks.
            Dim SineFactor As Double = Math.Tan(Me.dblPressureAngle * (Math.PI / 180))
            ' Half-widths of the profile at its two radii: XHigh = 0.025 − 0.035 × 0.2586 ≈ 0.0159
            ' at the root, XLow = 0.025 + 0.025 × 0.2586 × 1.25 ≈ 0.0331 at X(0).
            Dim XHigh As Double = Me.dblPitch / 4 - Me.dblDedendum * SineFactor
            Dim XLow As Double = Me.dblPitch / 4 + Me.dblAddendum * SineFactor * 1.25

            ''New Points
            Dim PlaneCount As Short = CShort(Me.dblNutLength / 2 / Me.dblPitch + 1)
            Dim offset As Double = PlaneCount * Me.dblPitch

            ' 1.25 addenda inside the pitch radius: 0.5 − 0.03125 = 0.46875, deeper than the bore
            ' radius of 0.475, so the cut reaches through the bore surface.
            X(0) = Me.dblPitchDiameter / 2 - Me.dblAddendum * 1.25
            X(1) = X(0)
            X(2) = PitchRadius
            X(3) = X(2)

            ' At the defaults Y(0) ≈ 0.633, Y(1) ≈ 0.567, Y(2) ≈ 0.584 and Y(3) ≈ 0.616, centred
            ' on the 0.6 offset.
            Y(0) = XLow + offset
            Y(1) = -XLow + offset
            Y(2) = -XHigh + offset
            Y(3) = XHigh + offset

            ''Involutes
            y1 = (90 - Me.dblPressureAngle) / 2 * (Math.PI / 180)
            h = 1
            ' Fillet radius a starts at a quarter addendum and shrinks in tenths until the two
            ' fillets no longer overlap (Z(3) below Z(4)). At the defaults a = 0.00625, Z(1) ≈
            ' 0.589 and Z(4) ≈ 0.611, so the first pass exits. If no pass qualifies, the values
            ' from the last pass remain.
            Do
                a = Me.dblAddendum * h * 0.25
                Z(1) = Y(2) + Math.Tan(y1) * a
                ' Start and end points both lie a from the centre (cos² + sin² = 1 and a straight
                ' offset), so each fillet is a true arc of radius a.
                Z(2) = Z(1) - Math.Cos(dblPressureAngle * (Math.PI / 180)) * a
                Z(3) = Z(1)
                ' Nut fillet centres sit a inside the root radius, toward the axis; the screw
                ' version offsets them outward instead.
                X1(1) = X(2) - a
                X1(2) = X1(1) + Math.Sin(dblPressureAngle * (Math.PI / 180)) * a
                X1(3) = X(2)

                Z(4) = Y(3) - Math.Tan(y1) * a
                Z(6) = Z(4) + Math.Cos(dblPressureAngle * (Math.PI / 180)) * a
                Z(5) = Z(4)
                X1(4) = X(3) - a
                X1(6) = X1(4) + Math.Sin(dblPressureAngle * (Math.PI / 180)) * a
                X1(5) = X(3)
                ' Z(3) and Z(4) are the inner ends of the two fillets' root-side positions; once
                ' they are in order, the root line between them has positive length.
                If (Z(3) < Z(4)) Then Exit Do
                h += -0.1
            Loop While (h >= 0.1)

            'Length Fillet
            myCol.Add(New LineCI)
            ' Six entities in order form a closed loop: flank line, fillet arc, root line, fillet
            ' arc, opposite flank, then the closing line at X(0). Every Y is negated on the way
            ' into the sketch.
            myLineCI = myCol(myCol.Count)
            myLineCI.Xs = X(1)
            myLineCI.Ys = -Y(1)
            myLineCI.Xe = X1(2)
            myLineCI.Ye = -Z(2)

            'Length Fillet
            myCol.Add(New ArcByCSECI)
            ' Direction −1 sweeps the arc on the side facing its inward-placed centre; the screw
            ' uses +1 for its outward-placed centres.
            ArcByCSECI = myCol(myCol.Count)
            ArcByCSECI.Xs = X1(2)
            ArcByCSECI.Ys = -Z(2)
            ArcByCSECI.Xe = X1(3)
            ArcByCSECI.Ye = -Z(3)
            ArcByCSECI.Xc = X1(1)
            ArcByCSECI.Yc = -Z(1)
            ArcByCSECI.Direction = -1

            'Length Line
            myCol.Add(New LineCI)
            ' Runs along the root radius X(2) from one fillet end to the other.
            myLineCI = myCol(myCol.Count)
            myLineCI.Xs = X1(3)
            myLineCI.Ys = -Z(3)
            myLineCI.Xe = X1(5)
            myLineCI.Ye = -Z(5)

            'Length Fillet
            myCol.Add(New ArcByCSECI)
            ArcByCSECI = myCol(myCol.Count)
            ArcByCSECI.Xs = X1(5)
            ArcByCSECI.Ys = -Z(5)
            ArcByCSECI.Xe = X1(6)
            ArcByCSECI.Ye = -Z(6)
            ArcByCSECI.Xc = X1(4)
            ArcByCSECI.Yc = -Z(4)
            ArcByCSECI.Direction = -1

            'Length Fillet
            myCol.Add(New LineCI)
            myLineCI = myCol(myCol.Count)
            ' Second flank, from the end of the second fillet out to X(0).
            myLineCI.Xs = X1(6)
            myLineCI.Ys = -Z(6)
            myLineCI.Xe = X(0)
            myLineCI.Ye = -Y(0)

            'Length Fillet
            myCol.Add(New LineCI)
            myLineCI = myCol(myCol.Count)
            ' Closes the loop at X(0) between the two flank ends.
            myLineCI.Xs = X(0)
            myLineCI.Ys = -Y(0)
            myLineCI.Xe = X(1)
            myLineCI.Ye = -Y(1)

            Return myCol

        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property colScrewToothEntities() As Collection

        Get
            Dim myLineCI As New LineCI
            Dim ArcByCSECI As New ArcByCSECI
            Dim myCol As New Collection
            Dim Y(3) As Double
            Dim X(3) As Double
            Dim y1, a, h As Double
            Dim Z(6) As Double
            Dim X1(6) As Double
            ' Radius of the screw thread root, inside the pitch radius: 0.5 − 0.035 = 0.465 at the
            ' defaults.
            Dim PitchRadius As Double = Me.dblPitchDiameter / 2 - Me.dblDedendum
            Dim SineFactor As Double = Math.Tan(Me.dblPressureAngle * (Math.PI / 180))
            Dim XHigh As Double = Me.dblPitch / 4 - Me.dblDedendum * SineFactor
            Dim XLow As Double = Me.dblPitch / 4 + Me.dblAddendum * SineFactor * 1.25

            ''New Points
            Dim PlaneCount As Short = CShort(Me.dblScrewLength / 2 / Me.dblPitch + 1)
            Dim offset As Double = PlaneCount * Me.dblPitch

            ' 1.25 addenda outside the pitch radius: 0.53125, beyond the 0.525 outside radius, so
            ' the cut clears the crest.
            X(0) = Me.dblPitchDiameter / 2 + Me.dblAddendum * 1.25
            X(1) = X(0)
            X(2) = PitchRadius
            X(3) = X(2)

            Y(0) = XLow + offset
            Y(1) = -XLow + offset
            Y(2) = -XHigh + offset
            Y(3) = XHigh + offset

            ''Involutes
            y1 = (90 - Me.dblPressureAngle) / 2 * (Math.PI / 180)
            ' Same shrinking search as the nut version; only the side of the root on which the
            ' fillet centres lie differs.
            h = 1
            Do
                a = Me.dblAddendum * h * 0.25
                Z(1) = Y(2) + Math.Tan(y1) * a
                Z(2) = Z(1) - Math.Cos(dblPressureAngle * (Math.PI / 180)) * a
                Z(3) = Z(1)
                ' Fillet centres sit a outside the root radius, away from the axis, mirroring the
                ' nut's inward offset.
                X1(1) = X(2) + a
                X1(2) = X1(1) - Math.Sin(dblPressureAngle * (Math.PI / 180)) * a
                X1(3) = X(2)

                Z(4) = Y(3) - Math.Tan(y1) * a
                Z(6) = Z(4) + Math.Cos(dblPressureAngle * (Math.PI / 180)) * a
                Z(5) = Z(4)
                X1(4) = X(3) + a
                X1(6) = X1(4) - Math.Sin(dblPressureAngle * (Math.PI / 180)) * a
                X1(5) = X(3)
                If (Z(3) < Z(4)) Then Exit Do
                h += -0.1
            Loop While (h >= 0.1)

            'Length Fillet
            myCol.Add(New LineCI)
            ' Same six-entity closed loop as the nut profile, with negated Y.
            myLineCI = myCol(myCol.Count)
            myLineCI.Xs = X(1)
            myLineCI.Ys = -Y(1)
            myLineCI.Xe = X1(2)
            myLineCI.Ye = -Z(2)

            'Length Fillet
            myCol.Add(New ArcByCSECI)
            ArcByCSECI = myCol(myCol.Count)
            ArcByCSECI.Xs = X1(2)
            ArcByCSECI.Ys = -Z(2)
            ArcByCSECI.Xe = X1(3)
            ArcByCSECI.Ye = -Z(3)
            ArcByCSECI.Xc = X1(1)
            ArcByCSECI.Yc = -Z(1)
            ' Direction +1, opposite the nut's arcs, matching the centres' outward side.
            ArcByCSECI.Direction = 1

            'Length Line
            myCol.Add(New LineCI)
            myLineCI = myCol(myCol.Count)
            myLineCI.Xs = X1(3)
            myLineCI.Ys = -Z(3)
            myLineCI.Xe = X1(5)
            myLineCI.Ye = -Z(5)

            'Length Fillet
            myCol.Add(New ArcByCSECI)
            ArcByCSECI = myCol(myCol.Count)
            ArcByCSECI.Xs = X1(5)
            ArcByCSECI.Ys = -Z(5)
            ArcByCSECI.Xe = X1(6)
            ArcByCSECI.Ye = -Z(6)
            ArcByCSECI.Xc = X1(4)
            ArcByCSECI.Yc = -Z(4)
            ArcByCSECI.Direction = 1

            'Length Fillet
            myCol.Add(New LineCI)
            myLineCI = myCol(myCol.Count)
            myLineCI.Xs = X1(6)
            myLineCI.Ys = -Z(6)
            myLineCI.Xe = X(0)
            myLineCI.Ye = -Y(0)

            'Length Fillet
            myCol.Add(New LineCI)
            myLineCI = myCol(myCol.Count)
            myLineCI.Xs = X(0)
            myLineCI.Ys = -Y(0)
            myLineCI.Xe = X(1)
            myLineCI.Ye = -Y(1)

            Return myCol

        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property colNutRevolve() As Collection
        Get
            ' Half-profile radii (half the diameters), unlike the Draw methods, which work with
            ' full diameters.
            Dim Prec As Single = Inch
            Dim myLineCI As New LineCI
            Dim ArcByCSECI As New ArcByCSECI
            Dim myCol As New Collection
            Dim Coords(4, 1) As Double

            ' At the defaults: bore radius 0.475, half length 0.5, chamfer 0.0125, blank radius
            ' 0.75, giving 0.7375 at the chamfer start and 0.4875 axially at the chamfer end.
            Coords(0, 0) = 0 : Coords(0, 1) = Me.dblNutBoreDiameter / 2
            Coords(1, 0) = (Me.dblNutLength / 2) : Coords(1, 1) = Me.dblNutBoreDiameter / 2
            Coords(2, 0) = (Me.dblNutLength / 2) : Coords(2, 1) = Me.dblNutBlankDiameter / 2 - Me.dblChamfer
            Coords(3, 0) = (Me.dblNutLength / 2 - Me.dblChamfer) : Coords(3, 1) = Me.dblNutBlankDiameter / 2 'Chamfer End
            Coords(4, 0) = 0 : Coords(4, 1) = Me.dblNutBlankDiameter / 2

            myCol.Add(New LineCI)
            myLineCI = myCol(myCol.Count)
            ' The six lines run 1 → 2 → 3 → mirrored 3 → mirrored 2 → mirrored 1 → 1, so the loop
            ' closes before it is revolved.
            myLineCI.Xs = Coords(1, 0)
            myLineCI.Ys = Coords(1, 1)
            myLineCI.Xe = Coords(2, 0)
            myLineCI.Ye = Coords(2, 1)

            ' End face: vertically restrained, with a horizontal dimension named Side1 whose
            ' placement is twice the line's end point.
            myLineCI.Restraint(0) = EntitiesCI.Restraints.Vertical
            myLineCI.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
            myLineCI.DimensionPartner(0) = 0
            myLineCI.DimensionName(0) = "Side1"
            myLineCI.DimX(0) = myLineCI.Xe * 2
            myLineCI.DimY(0) = myLineCI.Ye * 2

            myCol.Add(New LineCI)
            myLineCI = myCol(myCol.Count)
            myLineCI.Xs = Coords(2, 0)
            myLineCI.Ys = Coords(2, 1)
            myLineCI.Xe = Coords(3, 0)
            myLineCI.Ye = Coords(3, 1)

            ' Chamfer carries two free-length dimensions, ChamferX and ChamferY, both placed at
            ' half its start point.
            myLineCI.DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
            myLineCI.DimensionName(0) = "ChamferX"
            myLineCI.DimX(0) = myLineCI.Xs / 2
            myLineCI.DimY(0) = myLineCI.Ys / 2

            myLineCI.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
            myLineCI.DimensionName(1) = "ChamferY"
            myLineCI.DimX(1) = myLineCI.Xs / 2
            myLineCI.DimY(1) = myLineCI.Ys / 2

            myCol.Add(New LineCI)
            myLineCI = myCol(myCol.Count)
            myLineCI.Xs = Coords(3, 0)
            myLineCI.Ys = Coords(3, 1)
            myLineCI.Xe = -Coords(3, 0)
            myLineCI.Ye = Coords(3, 1)

            ' The outside line spans the full nut length at the blank radius and carries the
            ' OutsideDiameter dimension.
            myLineCI.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
            myLineCI.DimensionPartner(0) = -1
            myLineCI.DimensionName(0) = "OutsideDiameter"
            myLineCI.DimX(0) = myLineCI.Xs * 2
            myLineCI.DimY(0) = myLineCI.Ye / 2

            myCol.Add(New LineCI)
            myLineCI = myCol(myCol.Count)
            myLineCI.Xs = -Coords(3, 0)
            myLineCI.Ys = Coords(3, 1)
            myLineCI.Xe = -Coords(2, 0)
            myLineCI.Ye = Coords(2, 1)

            ' The far chamfer is tied to partner 2 by Equal and Perpendicular relations, so it
            ' follows the dimensioned one rather than carrying its own sizes.
            myLineCI.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
            myLineCI.DimensionPartner(0) = 2
            myLineCI.DimX(0) = myLineCI.Xs / 2
            myLineCI.DimY(0) = myLineCI.Ys / 2

            myLineCI.DimensionOrient(1) = EntitiesCI.DimensionOrient.Perpendicular
            myLineCI.DimensionPartner(1) = 2

            myCol.Add(New LineCI)
            myLineCI = myCol(myCol.Count)
            myLineCI.Xs = -Coords(2, 0)
            myLineCI.Ys = Coords(2, 1)
            myLineCI.Xe = -Coords(1, 0)
            myLineCI.Ye = Coords(1, 1)

            ' Far end face: vertical, with the WormLength dimension against partner 4.
            myLineCI.Restraint(0) = EntitiesCI.Restraints.Vertical
            myLineCI.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
            myLineCI.DimensionPartner(0) = 4
            myLineCI.DimensionName(0) = "WormLength"
            myLineCI.DimX(0) = myLineCI.Xs * 2
            myLineCI.DimY(0) = myLineCI.Ye / 2

            myCol.Add(New LineCI)
            myLineCI = myCol(myCol.Count)
            myLineCI.Xs = -Coords(1, 0)
            myLineCI.Ys = Coords(1, 1)
            myLineCI.Xe = Coords(1, 0)
            myLineCI.Ye = Coords(1, 1)
            ' The bore line is fixed, anchoring the whole profile along the bore radius.
            myLineCI.Restraint(0) = EntitiesCI.Restraints.Fixed

            Return myCol

        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property colScrewRevolve() As Collection
        Get
            Dim Prec As Single = Inch
            Dim myLineCI As New LineCI
            Dim ArcByCSECI As New ArcByCSECI
            Dim myCol As New Collection
            Dim Coords(4, 1) As Double

            ' Same six-line loop as the nut profile, but the end faces start at radius 0, so the
            ' closing line lies on the revolve axis and revolving gives a solid bar. At the
            ' defaults: half length 1, outside radius 0.525, chamfer start 0.5125, chamfer end
            ' 0.9875.
            Coords(0, 0) = 0 : Coords(0, 1) = 0
            Coords(1, 0) = (Me.dblScrewLength / 2) : Coords(1, 1) = 0
            Coords(2, 0) = (Me.dblScrewLength / 2) : Coords(2, 1) = Me.dblScrewOD / 2 - Me.dblChamfer
            Coords(3, 0) = (Me.dblScrewLength / 2 - Me.dblChamfer) : Coords(3, 1) = Me.dblScrewOD / 2 'Chamfer End
            Coords(4, 0) = 0 : Coords(4, 1) = Me.dblScrewOD / 2

            myCol.Add(New LineCI)
            myLineCI = myCol(myCol.Count)
            myLineCI.Xs = Coords(1, 0)
            myLineCI.Ys = Coords(1, 1)
            myLineCI.Xe = Coords(2, 0)
            myLineCI.Ye = Coords(2, 1)

            ' Dimension names and partners match the nut profile, so both revolves carry the same
            ' dimension set.
            myLineCI.Restraint(0) = EntitiesCI.Restraints.Vertical
            myLineCI.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
            myLineCI.DimensionPartner(0) = 0
            myLineCI.DimensionName(0) = "Side1"
            myLineCI.DimX(0) = myLineCI.Xe * 2
            myLineCI.DimY(0) = myLineCI.Ye * 2

            myCol.Add(New LineCI)
            myLineCI = myCol(myCol.Count)
            myLineCI.Xs = Coords(2, 0)
            myLineCI.Ys = Coords(2, 1)
            myLineCI.Xe = Coords(3, 0)
            myLineCI.Ye = Coords(3, 1)

            myLineCI.DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
            myLineCI.DimensionName(0) = "ChamferX"
            myLineCI.DimX(0) = myLineCI.Xs / 2
            myLineCI.DimY(0) = myLineCI.Ys / 2

            myLineCI.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
            myLineCI.DimensionName(1) = "ChamferY"
            myLineCI.DimX(1) = myLineCI.Xs / 2
            myLineCI.DimY(1) = myLineCI.Ys / 2

            myCol.Add(New LineCI)
            myLineCI = myCol(myCol.Count)
            myLineCI.Xs = Coords(3, 0)
            myLineCI.Ys = Coords(3, 1)
            myLineCI.Xe = -Coords(3, 0)
            myLineCI.Ye = Coords(3, 1)

            myLineCI.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
            myLineCI.DimensionPartner(0) = -1
            myLineCI.DimensionName(0) = "OutsideDiameter"
            myLineCI.DimX(0) = myLineCI.Xs * 2
            myLineCI.DimY(0) = myLineCI.Ye / 2

            myCol.Add(New LineCI)
            myLineCI = myCol(myCol.Count)
            myLineCI.Xs = -Coords(3, 0)
            myLineCI.Ys = Coords(3, 1)
            myLineCI.Xe = -Coords(2, 0)
            myLineCI.Ye = Coords(2, 1)

            myLineCI.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
            myLineCI.DimensionPartner(0) = 2
            myLineCI.DimX(0) = myLineCI.Xs / 2
            myLineCI.DimY(0) = myLineCI.Ys / 2

            myLineCI.DimensionOrient(1) = EntitiesCI.DimensionOrient.Perpendicular
            myLineCI.DimensionPartner(1) = 2

            myCol.Add(New LineCI)
            myLineCI = myCol(myCol.Count)
            myLineCI.Xs = -Coords(2, 0)
            myLineCI.Ys = Coords(2, 1)
            myLineCI.Xe = -Coords(1, 0)
            myLineCI.Ye = Coords(1, 1)

            myLineCI.Restraint(0) = EntitiesCI.Restraints.Vertical
            myLineCI.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
            myLineCI.DimensionPartner(0) = 4
            myLineCI.DimensionName(0) = "WormLength"
            myLineCI.DimX(0) = myLineCI.Xs * 2
            myLineCI.DimY(0) = myLineCI.Ye / 2

            myCol.Add(New LineCI)
            myLineCI = myCol(myCol.Count)
            myLineCI.Xs = -Coords(1, 0)
            myLineCI.Ys = Coords(1, 1)
            myLineCI.Xe = Coords(1, 0)
            myLineCI.Ye = Coords(1, 1)
            ' The closing line on the axis is fixed, pinning the profile to the revolve axis.
            myLineCI.Restraint(0) = EntitiesCI.Restraints.Fixed

            Return myCol


        End Get
    End Property

#End Region
End Class
