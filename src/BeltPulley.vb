' Models a V-belt or Poly-V pulley as a HubBore part. The chosen BeltType, the deep-groove flag,
' the groove count and the pitch diameter drive per-section lookup tables: Wpulley, Dpulley,
' Xpulley, Spulley, Epulley, the groove angle and the DIN7867_ values. Derived sizes such as
' dblPulleyOD and dblMidPlane are recomputed from those tables on every read, never cached.
' Editable properties check blnLocked before storing, and the string properties parse and format
' lengths in the current units. DrawPulley hands off to a Poly-V or V-belt routine that draws
' coaxial circles along Z, and PartCAD builds the revolve sketches for CAD output. The two Poly-V
' drawing routines also write dblPulleyThickness back onto the pulley.
Option Explicit On
Imports System.Drawing.Drawing2D
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports GearTrax.GearWiz2DFilters
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Math
''' <summary>Sub class for designing a V-Belt or Poly-V Belt pulley.</summary>
'''
'''<remarks>V-belt is a device used to transmit power between parallel shafts by means of a flexiblebelt which runs in a groove or grooves cut in pulleys or sheaves. V-pulleys are also called sheaves.</remarks>
'''
<Serializable()> _
Partial Public Class BeltPulley
    Inherits HubBore
    ''' <summary>
    ''' The order of these members matters. PartCAD treats values below 9 (A_Pulley = 0 through
    ''' V8_Pulley = 8) as classic V sections and values 9 to 13 (H_PolyV_Pulley through
    ''' M_PolyV_Pulley) as Poly-V. Other members detect Poly-V from the letters at positions 3 to 6
    ''' of the member name. Inserting, reordering or renaming members therefore changes both tests.
    ''' </summary>
    Public Enum BeltType
        A_Pulley
        B_Pulley
        AB_Combo_Pulley
        C_Pulley
        D_Pulley
        E_Pulley
        V3_Pulley
        V5_Pulley
        V8_Pulley
        H_PolyV_Pulley
        J_PolyV_Pulley
        K_PolyV_Pulley
        L_PolyV_Pulley
        M_PolyV_Pulley
    End Enum
    Private m_blnFlipBeltSide As Boolean
    Private m_blnDriving As Boolean
    Private m_blnUseBeltThickness As Boolean
    Private m_blnEngageBelt As Boolean
    Private m_dblBeltLength As Double
    ''' <summary>
    ''' Pitch diameter in the part's current length units. It starts at 5 Inch and is rescaled by
    ''' SwitchUnits when the units change.
    ''' </summary>
    Private m_dblPitchDiameter As Double = 5 * Inch
    ''' <summary>
    ''' Holds the belt section as the numeric text of a BeltType value, for example "3" for
    ''' C_Pulley. Belt_Section converts it back with CInt on every read, so a field that was never
    ''' set reads as 0, A_Pulley.
    ''' </summary>
    Private m_strBeltType As String
    Private m_blnDeepGroove As Boolean = False
    ''' <summary>
    ''' Raw groove count. Number_Of_Grooves enforces 1 to 20 on write and the Poly-V minimums on
    ''' read, while intNumberOfGrooves reads and writes it with neither check.
    ''' </summary>
    Private m_intNumberOfGrooves As Int16 = 1
    ''' <summary>
    ''' Written by the Poly-V drawing routines, not by any of the geometry properties.
    ''' </summary>
    Private m_dblPulleyThickness As Double
    Private m_dblCenterDistance As Double
    Public Bushing As New Bushing

    Private m_sngX(0) As Single
    Private m_sngY(0) As Single
    Private m_sngZ(0) As Single

    ''' <summary>
    ''' Only ever assigned through the setters of the colRevolve properties. Their getters build and
    ''' return a new collection each time instead of returning this field.
    ''' </summary>
    <NonSerialized()> Private m_colRevolveEntities As Collection 'override the colRevolveEntities property for HubBore

    <NonSerialized()> Private Planet_Mode As Options.PlanetMode = Options.PlanetMode.None 'to allow for angular increments with polar array for just V-belt pullys
    Public Annotation As New AnnotationBeltPulley

    ''' <summary>
    ''' Starts as -1 cast to KeywayPos. Keyway_Position returns it unchanged until the part is set
    ''' while unlocked.
    ''' </summary>
    Private m_KeywayPosition As KeywayPos = CType(-1, KeywayPos)
    Private m_dblRPM(0) As Double
    Private dblK() As Double = {0.0700787, 0.0194959, 0.0608298, 0.0259721, 0.0700787, 0.0293385, 0.0184979, 0.1422781, 0R, 0.1552304, 0R, 0.1355454}
    ''' <summary>
    ''' Slot 0 of m_intStream stores the Keyway selection as an integer. m_strStream1 receives the
    ''' registration serial number whenever Belt_Section is set, and m_strStream2 backs strNotes.
    ''' </summary>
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
    Private m_colAuxiliarySketch As Collection

    <Category("a Standard"), _
    Description("Defines the belt section for the pulley.")> _
    Public Property Belt_Section() As BeltType
        Get
            ' The enum was stored as its numeric text, so CInt restores it: C_Pulley is stored as
            ' "3" and reads back as 3.
            Return CInt(m_strBeltType)
        End Get
        Set(ByVal Value As BeltType)
            ' A locked part keeps its section. The serial-number copy after this block still runs
            ' whether or not the part is locked.
            If Not blnLocked Then
                m_strBeltType = Value
                ' Switching to a Poly-V section clears the deep-groove flag, because none of the
                ' size tables has a deep branch for Poly-V. Mid(...,3,4) takes "Poly" out of
                ' "K_PolyV_Pulley", whereas "A_Pulley" yields "Pull" and "AB_Combo_Pulley" yields
                ' "_Com", so only the five Poly-V names match.
                If UCase(Mid(Belt_Section.ToString, 3, 4)) = "POLY" Then Deep_Groove = False
            End If
            ' Runs on every set, locked or not, and stores objRegistration.Serial_Number in
            ' m_strStream1.
            m_strStream1 = objRegistration.Serial_Number
        End Set
    End Property

    <Category("e Pulley Geometry Data"), _
    Description("Defines if the groove is deep or not.")> _
    Public Property Deep_Groove() As Boolean
        Get
            Return m_blnDeepGroove
        End Get
        Set(ByVal Value As Boolean)
            If Not blnLocked Then
                ' For Poly-V sections the flag is forced to False whatever the caller passes. For
                ' the nine classic sections the value is taken as given, including AB_Combo, V3,
                ' V5 and V8, whose deep branches in the size tables fall through to 0.
                If UCase(Mid(Belt_Section.ToString, 3, 4)) = "POLY" Then m_blnDeepGroove = False Else m_blnDeepGroove = Value
            End If
        End Set
    End Property

    <Category("e Pulley Geometry Data"), _
    Description("Defines the number of grooves.  Some checking is done to make certian that it is within the standard selected.")> _
    Public Property Number_Of_Grooves() As Short
        Get
            ' The getter raises a stored count that is below the section's minimum and writes the
            ' raised value back into the field, so reading this property can change
            ' m_intNumberOfGrooves. For example, a K section stored with 2 grooves reads as 4 and
            ' stays 4 afterwards. Classic sections return the stored count unchanged.
            Select Case Belt_Section
                Case BeltType.H_PolyV_Pulley
                    If m_intNumberOfGrooves < 4 Then m_intNumberOfGrooves = 4 'H-belt must have a minimum of 4 grooves, 596.70 IP pg2307
                Case BeltType.J_PolyV_Pulley
                    If m_intNumberOfGrooves < 4 Then m_intNumberOfGrooves = 4 'J-belt must have a minimum of 4 grooves, 596.70 IP pg2307
                Case BeltType.K_PolyV_Pulley
                    If m_intNumberOfGrooves < 4 Then m_intNumberOfGrooves = 4 'K-belt must have a minimum of 4 grooves, 596.70 IP pg2307
                Case BeltType.L_PolyV_Pulley
                    If m_intNumberOfGrooves < 6 Then m_intNumberOfGrooves = 6 'L-belt must have a minimum of 6 grooves, 596.70 IP pg2307
                Case BeltType.M_PolyV_Pulley
                    If m_intNumberOfGrooves < 6 Then m_intNumberOfGrooves = 6 'M-belt must have a minimum of 6 grooves, 596.70 IP pg2307
            End Select
            Return m_intNumberOfGrooves
        End Get
        Set(ByVal Value As Short)
            ' Values outside 1 to 20 are dropped silently and the old count stays. A value in
            ' range is also ignored when the part is locked.
            If Value < 1 Or Value > 20 Then Exit Property
            If Not blnLocked Then m_intNumberOfGrooves = Value
        End Set
    End Property

    <Category("e Pulley Geometry Data"),
    Description("Defines the pitch diameter.")>
    Public Property Diameter_Pitch() As String
        Get
            ' LengthUnits is appended to the four-decimal format pattern, so its text follows the
            ' number in the returned string.
            Return Format(dblPitchDiameter, "0.0000" & LengthUnits)
        End Get
        Set(value As String)
            Dim dblSearchedValue As Double
            Dim blnFound As Boolean
            ' ExtractLinearValue parses the text into dblSearchedValue and reports success in
            ' blnFound. Input it cannot read leaves the pitch diameter as it was.
            ExtractLinearValue(value, dblSearchedValue, 4, LengthUnits, blnFound)
            If blnFound Then
                If Not blnLocked Then dblPitchDiameter = dblSearchedValue
            End If
        End Set
    End Property

    <Category("e Pulley Geometry Data"),
Description("Defines the pulley outside diameter.  Changing this value will also change the pitch diameter.")>
    Public Property Pulley_OD() As String
        Get
            ' Shows the derived dblPulleyOD to three decimals, followed by the unit text.
            Return Format(dblPulleyOD, "0.000" & LengthUnits)
        End Get
        Set(value As String)
            Dim dblSearchedValue As Double
            Dim blnFound As Boolean
            ' Unlike Diameter_Pitch, the lock is checked before parsing. The outside diameter is
            ' never stored itself; it is converted back to a pitch diameter, the inverse of
            ' dblPulleyOD.
            If blnLocked Then Exit Property
            ExtractLinearValue(value, dblSearchedValue, 4, LengthUnits, blnFound)
            If blnFound Then
                ' A Poly-V outside diameter lies below the pitch diameter, so pitch = OD +
                ' 2·DIN7867_DepthStart. A classic rim lies above the pitch line, so pitch = OD −
                ' 2·Xpulley. Example: A section, not deep, 5.25 Inch − 2 × 0.125 Inch = 5.0 Inch.
                If UCase(Mid(Belt_Section.ToString, 3, 4)) = "POLY" Then
                    dblPitchDiameter = dblSearchedValue + DIN7867_DepthStart * 2R
                Else
                    dblPitchDiameter = dblSearchedValue - Xpulley * 2R
                End If
            End If
        End Set
    End Property

    <Browsable(False)> _
Public Property strNotes() As String
        Get
            ' A Nothing value is replaced by the prompt text and stored, so the first read fills
            ' m_strStream2.
            If m_strStream2 = Nothing Then m_strStream2 = "Shift-Enter for next line"
            Return m_strStream2
        End Get
        Set(value As String)
            m_strStream2 = value
        End Set
    End Property
    <Browsable(False)> _
    Public ReadOnly Property dblFaceWidth() As Double
        Get
            ' Full axial width of the pulley: twice the distance from the centre plane to each
            ' face.
            Return dblMidPlane * 2R
        End Get
    End Property

    <Browsable(False)> _
    Public Property dblPitchDiameter() As Double
        Get
            Return m_dblPitchDiameter
        End Get
        Set(ByVal Value As Double)
            ' Every write of the pitch diameter goes through here, including those from Pulley_OD
            ' and SwitchUnits, so a locked part always keeps its pitch diameter.
            If blnLocked Then Exit Property
            m_dblPitchDiameter = Value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property Wpulley() As Double
        'width of pulley (not checked from table)
        Get
            ' For classic sections this is the groove width at the rim. It is looked up by section
            ' and, for A to E, by pitch-diameter band: B at 6 Inch pitch falls in the ≤ 7 Inch
            ' band and gives 0.637 Inch, or 0.747 Inch when deep. For Poly-V sections it is the
            ' margin from each face to the nearest groove centre (see dblMidPlane). Combinations
            ' with no entry, such as AB_Combo or V3/V5/V8 with Deep_Groove set, fall through to 0.
            Select Case Deep_Groove
                Case False
                    Select Case Belt_Section
                        Case BeltType.A_Pulley
                            Select Case dblPitchDiameter
                                ' Exactly 5.4 Inch stays in the lower A band and gives 0.494 Inch.
                                ' Anything above it gives 0.504 Inch.
                                Case Is <= 5.4 * Inch
                                    Return 0.494R * Inch
                                Case Is > 5.4 * Inch
                                    Return 0.504R * Inch
                            End Select
                        Case BeltType.B_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 7R * Inch
                                    Return 0.637R * Inch
                                Case Is > 7R * Inch
                                    Return 0.65R * Inch
                            End Select
                        Case BeltType.AB_Combo_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 6.8R * Inch
                                    Return 0.612R * Inch
                                Case Is > 6.8R * Inch
                                    Return 0.625R * Inch
                            End Select
                        Case BeltType.C_Pulley
                            Select Case dblPitchDiameter
                                ' Cases are tested from the top and the first match wins. A 10
                                ' Inch C pulley fails ≤ 7.99 Inch, matches ≤ 12 Inch and gets
                                ' 0.887 Inch.
                                Case Is <= 7.99R * Inch
                                    Return 0.879R * Inch
                                Case Is <= 12R * Inch
                                    Return 0.887R * Inch
                                Case Is > 12R * Inch
                                    Return 0.895R * Inch
                            End Select
                        Case BeltType.D_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 12.99R * Inch
                                    Return 1.259R * Inch
                                Case Is <= 17R * Inch
                                    Return 1.271R * Inch
                                Case Is > 17R * Inch
                                    Return 1.283R * Inch
                            End Select
                        Case BeltType.E_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 24R * Inch
                                    Return 1.527R * Inch
                                Case Is > 24R * Inch
                                    Return 1.542R * Inch
                            End Select
                        Case BeltType.V3_Pulley
                            ' V3, V5 and V8 widths do not depend on the pitch diameter.
                            Return 0.35R * Inch
                        Case BeltType.V5_Pulley
                            Return 0.6R * Inch
                        Case BeltType.V8_Pulley
                            Return 1R * Inch
                        Case BeltType.H_PolyV_Pulley
                            Return 0.051181102R * Inch 'see DIN 7867 attachment 19
                        Case BeltType.J_PolyV_Pulley
                            Return 0.070866141R * Inch 'see DIN 7867 attachment 19
                        Case BeltType.K_PolyV_Pulley
                            Return 0.098425196R * Inch 'see DIN 7867 attachment 19
                        Case BeltType.L_PolyV_Pulley
                            Return 0.129921259R * Inch 'see DIN 7867 attachment 19
                        Case BeltType.M_PolyV_Pulley
                            Return 0.251968503R * Inch 'see DIN 7867 attachment 19
                    End Select
                Case True
                    Select Case Belt_Section
                        Case BeltType.A_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 5.4 * Inch
                                    Return 0.589R * Inch
                                Case Is > 5.4 * Inch
                                    Return 0.611R * Inch
                            End Select
                        Case BeltType.B_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 7R * Inch
                                    Return 0.747R * Inch
                                Case Is > 7R * Inch
                                    Return 0.774R * Inch
                            End Select
                        Case BeltType.C_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 7.99R * Inch
                                    Return 1.066R * Inch
                                Case Is <= 12R * Inch
                                    Return 1.085R * Inch
                                Case Is > 12R * Inch
                                    Return 1.105R * Inch
                            End Select
                        Case BeltType.D_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 12.99R * Inch
                                    Return 1.513R * Inch
                                Case Is <= 17R * Inch
                                    Return 1.541R * Inch
                                Case Is > 17R * Inch
                                    Return 1.569R * Inch
                            End Select
                        Case BeltType.E_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 24R * Inch
                                    Return 1.816R * Inch
                                Case Is > 24R * Inch
                                    Return 1.849R * Inch
                            End Select
                    End Select
            End Select
            ' Reached only by combinations that none of the branches above returns from.
            Return 0R
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property sGrooveAngle() As Double
        Get
            ' Included angle of the V groove in degrees, chosen like Wpulley by section, deep flag
            ' and pitch band. A V5 section at 12 Inch pitch fails < 10 Inch, matches ≤ 16 Inch and
            ' returns 40. DrawPulleyVBelt and colRevolveVBelt halve this angle and convert it to
            ' radians to get the flank slope.
            Select Case Deep_Groove
                Case False
                    Select Case Belt_Section
                        Case BeltType.A_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 5.4 * Inch
                                    Return 34R
                                Case Is > 5.4 * Inch
                                    Return 38R
                            End Select
                        Case BeltType.B_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 7R * Inch
                                    Return 34R
                                Case Is > 7R * Inch
                                    Return 38R
                            End Select
                        Case BeltType.AB_Combo_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 6.8R * Inch
                                    Return 34R
                                Case Is > 6.8R * Inch
                                    Return 38R
                            End Select
                        Case BeltType.C_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 7.99R * Inch
                                    Return 34R
                                Case Is <= 12R * Inch
                                    Return 36R
                                Case Is > 12R * Inch
                                    Return 38R
                            End Select
                        Case BeltType.D_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 12.99R * Inch
                                    Return 34R
                                Case Is <= 17R * Inch
                                    Return 36R
                                Case Is > 17R * Inch
                                    Return 38R
                            End Select
                        Case BeltType.E_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 24R * Inch
                                    Return 36R
                                Case Is > 24R * Inch
                                    Return 38R
                            End Select
                        Case BeltType.V3_Pulley
                            Select Case dblPitchDiameter
                                ' V3, V5 and V8 use a strict < for their first band, unlike the ≤
                                ' used for A to E. A V3 pitch of exactly 3.5 Inch therefore gives
                                ' 38, not 36.
                                Case Is < 3.5R * Inch
                                    Return 36R
                                Case Is <= 6R * Inch
                                    Return 38R
                                Case Is <= 12R * Inch
                                    Return 40R
                                Case Is > 12R * Inch
                                    Return 42R
                            End Select
                        Case BeltType.V5_Pulley
                            Select Case dblPitchDiameter
                                Case Is < 10R * Inch
                                    Return 38R
                                Case Is <= 16R * Inch
                                    Return 40R
                                Case Is > 16R * Inch
                                    Return 42R
                            End Select
                        Case BeltType.V8_Pulley
                            Select Case dblPitchDiameter
                                Case Is < 16R * Inch
                                    Return 38R
                                Case Is <= 22.4R * Inch
                                    Return 40R
                                Case Is > 22.4R * Inch
                                    Return 42R
                            End Select
                        ' Poly-V sections get no angle here. These empty cases, and H and K, which
                        ' are not listed at all, all end at the final Return 0.
                        Case BeltType.J_PolyV_Pulley
                        Case BeltType.L_PolyV_Pulley
                        Case BeltType.M_PolyV_Pulley
                    End Select
                Case True
                    Select Case Belt_Section
                        Case BeltType.A_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 5.4 * Inch
                                    Return 34R
                                Case Is > 5.4 * Inch
                                    Return 38R
                            End Select
                        Case BeltType.B_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 7R * Inch
                                    Return 34R
                                Case Is > 7R * Inch
                                    Return 38R
                            End Select
                        Case BeltType.C_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 7.99R * Inch
                                    Return 34R
                                Case Is <= 12R * Inch
                                    Return 36R
                                Case Is > 12R * Inch
                                    Return 38R
                            End Select
                        Case BeltType.D_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 12.99R * Inch
                                    Return 34R
                                Case Is <= 17R * Inch
                                    Return 36R
                                Case Is > 17R * Inch
                                    Return 38R
                            End Select
                        Case BeltType.E_Pulley
                            Select Case dblPitchDiameter
                                Case Is <= 24R * Inch
                                    Return 36R
                                Case Is > 24R * Inch
                                    Return 38R
                            End Select
                    End Select
            End Select
            Return 0R
        End Get
    End Property

    <Browsable(False)> _
   Public ReadOnly Property Dpulley() As Double
        'width of narrowest portion of V in groove (not checked from table)
        Get
            ' Radial depth of the groove below the rim. The V drawing and sketch put the groove
            ' bottom at diameter dblPulleyOD − 2·Dpulley; for example, A section, not deep, with a
            ' 5.25 Inch OD has a bottom diameter of 4.27 Inch.
            Select Case Deep_Groove
                Case False
                    Select Case Belt_Section
                        Case BeltType.A_Pulley
                            Return 0.49R * Inch
                        Case BeltType.B_Pulley
                            Return 0.58R * Inch
                        Case BeltType.AB_Combo_Pulley
                            Return 0.625R * Inch
                        Case BeltType.C_Pulley
                            Return 0.78R * Inch
                        Case BeltType.D_Pulley
                            Return 1.05R * Inch
                        Case BeltType.E_Pulley
                            Return 1.3R * Inch
                        Case BeltType.V3_Pulley
                            Return 0.35R * Inch
                        Case BeltType.V5_Pulley
                            Return 0.6R * Inch
                        Case BeltType.V8_Pulley
                            Return 1R * Inch
                        Case BeltType.H_PolyV_Pulley
                            ' For Poly-V sections this value sets sngDShading in
                            ' DrawPulleyPolyBelt and the apex radius in colRevolvePolyBelt and
                            ' colRevolveDIN7867.
                            Return DIN7867_DepthFull / 25.4R * Inch 'there is no value for DPulley in DIN7867, so use larger value instead
                        Case BeltType.J_PolyV_Pulley
                            Return DIN7867_DepthFull / 25.4R * Inch 'there is no value for DPulley in DIN7867, so use larger value instead
                        Case BeltType.K_PolyV_Pulley
                            Return DIN7867_DepthFull / 25.4R * Inch 'there is no value for DPulley in DIN7867, so use larger value instead
                        Case BeltType.L_PolyV_Pulley
                            Return DIN7867_DepthFull / 25.4R * Inch 'there is no value for DPulley in DIN7867, so use larger value instead
                        Case BeltType.M_PolyV_Pulley
                            Return DIN7867_DepthFull / 25.4R * Inch 'there is no value for DPulley in DIN7867, so use larger value instead
                    End Select
                ' Deep grooves are cut deeper: A goes from 0.49 to 0.645 Inch.
                Case True
                    Select Case Belt_Section
                        Case BeltType.A_Pulley
                            Return 0.645R * Inch
                        Case BeltType.B_Pulley
                            Return 0.76R * Inch
                        Case BeltType.C_Pulley
                            Return 1.085R * Inch
                        Case BeltType.D_Pulley
                            Return 1.465R * Inch
                        Case BeltType.E_Pulley
                            Return 1.745R * Inch
                    End Select
            End Select
            Return 0R
        End Get
    End Property
    <Browsable(False)> _
    Public ReadOnly Property Xpulley() As Double
        'offset from top of pulley to beginning of full depth groove (not checked from table)
        Get
            ' For classic sections, the radial distance from the pitch line up to the rim:
            ' dblPulleyOD adds it twice to the pitch diameter and Pulley_OD subtracts it twice.
            ' Poly-V sections get a value derived from DIN7867_DepthStart here, but dblPulleyOD
            ' and Pulley_OD use DIN7867_DepthStart directly for them, so this Poly-V branch does
            ' not feed the outside diameter.
            Select Case Deep_Groove
                Case False
                    Select Case Belt_Section
                        Case BeltType.A_Pulley
                            Return 0.125R * Inch
                        Case BeltType.B_Pulley
                            Return 0.175R * Inch
                        Case BeltType.AB_Combo_Pulley
                            Return 0.175R * Inch
                        Case BeltType.C_Pulley
                            Return 0.2R * Inch
                        Case BeltType.D_Pulley
                            Return 0.3R * Inch
                        Case BeltType.E_Pulley
                            Return 0.4R * Inch
                        Case BeltType.V3_Pulley
                            Return 0.025R * Inch
                        Case BeltType.V5_Pulley
                            Return 0.05R * Inch
                        Case BeltType.V8_Pulley
                            Return 0.1R * Inch
                        Case BeltType.H_PolyV_Pulley
                            Return DIN7867_DepthStart / 25.4R * Inch 'this service factor is probably wrong, but need something for now
                        Case BeltType.J_PolyV_Pulley
                            Return DIN7867_DepthStart / 25.4R * Inch 'this service factor is probably wrong, but need something for now
                        Case BeltType.K_PolyV_Pulley
                            Return DIN7867_DepthStart / 25.4R * Inch 'this service factor is probably wrong, but need something for now
                        Case BeltType.L_PolyV_Pulley
                            Return DIN7867_DepthStart / 25.4R * Inch 'this service factor is probably wrong, but need something for now
                        Case BeltType.M_PolyV_Pulley
                            Return DIN7867_DepthStart / 25.4R * Inch 'this service factor is probably wrong, need something for now
                    End Select
                ' Deep grooves raise the rim further above the pitch line, so the same pitch gives
                ' a larger OD: an A section at 5 Inch pitch goes from 5.25 to 5.56 Inch.
                Case True
                    Select Case Belt_Section
                        Case BeltType.A_Pulley
                            Return 0.28R * Inch
                        Case BeltType.B_Pulley
                            Return 0.355R * Inch
                        Case BeltType.C_Pulley
                            Return 0.505R * Inch
                        Case BeltType.D_Pulley
                            Return 0.715R * Inch
                        Case BeltType.E_Pulley
                            Return 0.845R * Inch
                    End Select
            End Select
            Return 0R
        End Get
    End Property
    <Browsable(False)> _
   Public ReadOnly Property Spulley() As Double
        'pulley centerline center for one pitch step (not checked from table)
        Get
            ' Axial spacing between neighbouring groove centres on a classic pulley.
            ' DrawPulleyVBelt and colRevolveVBelt step groove i by Spulley·i, and dblMidPlane
            ' counts n − 1 of these steps. Poly-V sections step by Epulley instead, so their cases
            ' return nothing here and end at 0.
            Select Case Deep_Groove
                Case False
                    Select Case Belt_Section
                        Case BeltType.A_Pulley
                            Return 0.625R * Inch
                        Case BeltType.B_Pulley
                            Return 0.75R * Inch
                        Case BeltType.AB_Combo_Pulley
                            Return 0.75R * Inch
                        Case BeltType.C_Pulley
                            Return 1R * Inch
                        Case BeltType.D_Pulley
                            Return 1.438R * Inch
                        Case BeltType.E_Pulley
                            Return 1.75R * Inch
                        Case BeltType.V3_Pulley
                            Return 0.407R * Inch
                        Case BeltType.V5_Pulley
                            Return 0.688R * Inch
                        Case BeltType.V8_Pulley
                            Return 1.125R * Inch
                        Case BeltType.H_PolyV_Pulley
                            'no value in 596.70 IP page 2305 for Spulley
                        Case BeltType.J_PolyV_Pulley
                            'no value in 596.70 IP page 2305 for Spulley
                        Case BeltType.K_PolyV_Pulley
                            'no value in 596.70 IP page 2305 for Spulley
                        Case BeltType.L_PolyV_Pulley
                            'no value in 596.70 IP page 2305 for Spulley
                        Case BeltType.M_PolyV_Pulley
                            'no value in 596.70 IP page 2305 for Spulley
                    End Select
                ' Deep grooves are spaced further apart: A goes from 0.625 to 0.75 Inch.
                Case True
                    Select Case Belt_Section
                        Case BeltType.A_Pulley
                            Return 0.75R * Inch
                        Case BeltType.B_Pulley
                            Return 0.875R * Inch
                        Case BeltType.C_Pulley
                            Return 1.25R * Inch
                        Case BeltType.D_Pulley
                            Return 1.75R * Inch
                        Case BeltType.E_Pulley
                            Return 2.0625R * Inch
                    End Select
            End Select
            Return 0R
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property Epulley() As Double
        'Distance Between Centerlines of Grooves
        Get
            ' The meaning depends on the section. For classic sections it is the distance from a
            ' face to the centre of the nearest groove: dblMidPlane = Spulley/2·(n − 1) + Epulley,
            ' so A with 3 grooves gives 0.625 + 0.41 = 1.035 Inch, and the last groove centre plus
            ' Epulley lands on the far face. For Poly-V sections it returns
            ' DIN7867_Rillenabstand_e, the groove-to-groove step that the Poly-V routines multiply
            ' by the groove index.
            Select Case Deep_Groove
                Case False
                    Select Case Belt_Section
                        Case BeltType.A_Pulley
                            Return 0.41R * Inch
                        Case BeltType.B_Pulley
                            Return 0.575R * Inch
                        Case BeltType.AB_Combo_Pulley
                            Return 0.575R * Inch
                        Case BeltType.C_Pulley
                            Return 0.763R * Inch
                        Case BeltType.D_Pulley
                            Return 1R * Inch
                        Case BeltType.E_Pulley
                            Return 1.248R * Inch
                        Case BeltType.V3_Pulley
                            Return 0.344R * Inch
                        Case BeltType.V5_Pulley
                            Return 0.5R * Inch
                        Case BeltType.V8_Pulley
                            Return 0.75R * Inch
                        Case BeltType.H_PolyV_Pulley
                            Return DIN7867_Rillenabstand_e
                        Case BeltType.J_PolyV_Pulley
                            Return DIN7867_Rillenabstand_e
                        Case BeltType.K_PolyV_Pulley
                            Return DIN7867_Rillenabstand_e
                        Case BeltType.L_PolyV_Pulley
                            Return DIN7867_Rillenabstand_e
                        Case BeltType.M_PolyV_Pulley
                            Return DIN7867_Rillenabstand_e
                    End Select
                ' Deep grooves sit further in from the face: A goes from 0.41 to 0.4725 Inch.
                Case True
                    Select Case Belt_Section
                        Case BeltType.A_Pulley
                            Return 0.4725R * Inch
                        Case BeltType.B_Pulley
                            Return 0.6375R * Inch
                        Case BeltType.C_Pulley
                            Return 0.8875R * Inch
                        Case BeltType.D_Pulley
                            Return 1.1875R * Inch
                        Case BeltType.E_Pulley
                            Return 1.4375R * Inch
                    End Select
            End Select
            Return 0R
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property blnAllowDeepGroove() As Boolean
        Get
            ' True for the nine classic sections and False for the five Poly-V ones. The
            ' Deep_Groove setter does not consult this property; it blocks Poly-V by name instead.
            Select Case Belt_Section
                Case BeltType.A_Pulley
                    Return True
                Case BeltType.B_Pulley
                    Return True
                Case BeltType.AB_Combo_Pulley
                    Return True
                Case BeltType.C_Pulley
                    Return True
                Case BeltType.D_Pulley
                    Return True
                Case BeltType.E_Pulley
                    Return True
                Case BeltType.V3_Pulley
                    Return True
                Case BeltType.V5_Pulley
                    Return True
                Case BeltType.V8_Pulley
                    Return True
                Case BeltType.H_PolyV_Pulley
                    Return False
                Case BeltType.J_PolyV_Pulley
                    Return False
                Case BeltType.K_PolyV_Pulley
                    Return False
                Case BeltType.L_PolyV_Pulley
                    Return False
                Case BeltType.M_PolyV_Pulley
                    Return False
            End Select

            Return False
        End Get
    End Property

    <Browsable(False)> _
           Public ReadOnly Property r1Pulley() As Double
        Get
            ' Per-section radius constants, scaled by Inch, for Poly-V sections. Every classic
            ' section falls to Case Else and gets 0.
            Select Case Belt_Section
                Case BeltType.H_PolyV_Pulley
                    Return 0.005905511811R * Inch 'root radius (ir) of groove per DIN7867
                Case BeltType.J_PolyV_Pulley
                    Return 0.007874R * Inch 'root radius (ir) of groove per DIN7867
                Case BeltType.K_PolyV_Pulley
                    Return 0.009842519685R * Inch 'root radius (ir) of groove per DIN7867
                Case BeltType.L_PolyV_Pulley
                    Return 0.015748031R * Inch 'root radius (ir) of groove per DIN7867
                Case BeltType.M_PolyV_Pulley
                    Return 0.029527559R * Inch 'root radius (ir) of groove per DIN7867
                Case Else
                    Return 0R
            End Select
        End Get
    End Property

    <Browsable(False)> _
           Public ReadOnly Property r2Pulley() As Double
        'root radius at corrners closest to plane V-belt
        '596.70 IP pg 2307 and attachment 18 show that r2 is a function of the type of belt
        Get
            Select Case Belt_Section
                Case BeltType.H_PolyV_Pulley
                    Return 0.011811023R * Inch 'radius at inside corner (outer radius of corners ra) per DIN7867
                Case BeltType.J_PolyV_Pulley
                    Return 0.015748031R * Inch 'radius at inside corner (outer radius of corners ra) per DIN7867
                Case BeltType.K_PolyV_Pulley
                    Return 0.019685039R * Inch 'radius at inside corner (outer radius of corners ra) per DIN7867
                Case BeltType.L_PolyV_Pulley
                    Return 0.015748031R * Inch 'radius at inside corner (outer radius of corners ra) per DIN7867
                Case BeltType.M_PolyV_Pulley
                    Return 0.029527559R * Inch 'radius at inside corner (outer radius of corners ra) per DIN7867
                Case Else
                    Return 0R
            End Select
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property dblPulleyOD() As Double
        Get
            ' Derived from the pitch diameter on every read, never stored. A K section at 3 Inch
            ' pitch gives 3 − 2 × 0.0194959 = 2.9610 Inch, below the pitch diameter. Classic
            ' sections add 2·Xpulley instead, so an A section at 5 Inch pitch gives 5.25 Inch.
            Select Case Belt_Section
                Case BeltType.H_PolyV_Pulley
                    Return dblPitchDiameter - DIN7867_DepthStart * 2R 'page 2307
                Case BeltType.J_PolyV_Pulley
                    Return dblPitchDiameter - DIN7867_DepthStart * 2R 'page 2307
                Case BeltType.K_PolyV_Pulley
                    Return dblPitchDiameter - DIN7867_DepthStart * 2R 'page 2307
                Case BeltType.L_PolyV_Pulley
                    Return dblPitchDiameter - DIN7867_DepthStart * 2R 'page 2307
                Case BeltType.M_PolyV_Pulley
                    Return dblPitchDiameter - DIN7867_DepthStart * 2R 'page 2307
                Case Else
                    Return dblPitchDiameter + Xpulley * 2R
            End Select
        End Get
    End Property

    <Browsable(False)> _
    Public Property intNumberOfGrooves() As Integer
        Get
            ' Raw access to the groove count, with no range check, no lock check and no Poly-V
            ' minimum. The drawing and sketch loops read this property, so they see the count as
            ' last raised by a Number_Of_Grooves read or as written here.
            Return m_intNumberOfGrooves
        End Get
        Set(ByVal Value As Integer)
            m_intNumberOfGrooves = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Property dblPulleyThickness() As Double
        Get
            Return m_dblPulleyThickness
        End Get
        Set(ByVal Value As Double)
            m_dblPulleyThickness = Value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property dblMidPlane() As Double
        Get
            ' Distance from the centre plane to each face; the drawings and sketches place the
            ' faces at ±dblMidPlane. For Poly-V the full width is n − 1 groove steps plus Wpulley
            ' at each end. For example, a K section with 4 grooves gives (3 × 0.140157 + 2 ×
            ' 0.098425)/2 = 0.30866 Inch.
            Select Case Belt_Section
                Case BeltType.H_PolyV_Pulley
                    'return to center of pulley for 596.70 IP pg2307
                    Return (DIN7867_Rillenabstand_e * (intNumberOfGrooves - 1) + Wpulley * 2R) / 2R
                Case BeltType.J_PolyV_Pulley
                    'return to center of pulley for 596.70 IP pg2307
                    Return (DIN7867_Rillenabstand_e * (intNumberOfGrooves - 1) + Wpulley * 2R) / 2R
                Case BeltType.K_PolyV_Pulley
                    'return to center of pulley for 596.70 IP pg2307
                    Return (DIN7867_Rillenabstand_e * (intNumberOfGrooves - 1) + Wpulley * 2R) / 2R
                Case BeltType.L_PolyV_Pulley
                    'return to center of pulley for 596.70 IP pg2307
                    Return (DIN7867_Rillenabstand_e * (intNumberOfGrooves - 1) + Wpulley * 2R) / 2R
                Case BeltType.M_PolyV_Pulley
                    'return to center of pulley for 596.70 IP pg2307
                    Return (DIN7867_Rillenabstand_e * (intNumberOfGrooves - 1) + Wpulley * 2R) / 2R
                Case Else
                    ' Classic sections: half of n − 1 groove spacings plus one face-to-groove
                    ' distance. A B section with 2 grooves gives 0.75/2 + 0.575 = 0.95 Inch.
                    Return Spulley / 2R * (intNumberOfGrooves - 1) + Epulley
            End Select
        End Get
    End Property

    <Browsable(False)> _
    Public Property dblCenterDistance() As Double
        Get
            Return m_dblCenterDistance
        End Get
        Set(ByVal Value As Double)
            m_dblCenterDistance = Value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property intNumberOfTeeth() As Double
        Get
            ' Pitch diameter counted in Inch units and multiplied by 4, returned as an unrounded
            ' Double: 5 Inch gives 20.
            Return dblPitchDiameter / Inch * 4R
        End Get
    End Property

    <Browsable(False)> _
    Public Property colAuxiliarySketch() As Collection
        'just use the collection for the hub revolve
        Get
            ' The getter ignores m_colAuxiliarySketch. It builds a fresh collection holding one
            ' construction circle at the origin with the pitch diameter, a diameter dimension
            ' named PitchDiameter and a concentric relation to entity 0. Whatever the setter
            ' stores is never returned.
            Dim colEnts As New Collection
            Dim objCircleCI As New CircleCI
            Dim sngRadius As Single

            sngRadius = Inch

            colEnts.Add(New CircleCI)
            ' The new item is fetched back by its 1-based index, Count, so the With block sets
            ' fields on the object held in the collection. The CircleCI created by the Dim is
            ' replaced by this one.
            objCircleCI = colEnts(colEnts.Count)
            With objCircleCI
                .Xc = 0R
                .Yc = 0R
                .Zc = 0R
                .Diameter = dblPitchDiameter
                .DimensionName(0) = "PitchDiameter"
                .DimensionOrient(0) = EntitiesCI.DimensionOrient.Diameter
                .DimX(0) = dblPitchDiameter
                .DimY(0) = dblPitchDiameter
                .Construction = True
                .DimensionOrient(1) = EntitiesCI.DimensionOrient.Concentric
                .DimensionPartner(1) = 0
            End With

            Return colEnts
        End Get
        Set(ByVal Value As Collection)
            m_colAuxiliarySketch = Value
        End Set
    End Property


    <Browsable(False)> _
    Public Property Keyway_Position() As KeywayPos
        Get
            Return m_KeywayPosition
        End Get
        Set(ByVal Value As KeywayPos)
            If blnLocked Then Exit Property
            m_KeywayPosition = Value
        End Set
    End Property

    <Category("z Hub Data"), _
    Description("Specifies the type of keyway, if any.")> _
    Public Overrides Property Keyway() As BoreKeyway
        Get
            ' Slot 0 doubles as the unset marker. An Integer 0 equals Nothing, so a stored 0 is
            ' turned into 1 and reads back as BoreKeyway value 1.
            If m_intStream(0) = Nothing Then m_intStream(0) = 1
            Return CType(m_intStream(0), BoreKeyway)
        End Get
        Set(ByVal Value As BoreKeyway)
            If blnLocked Then Exit Property
            m_intStream(0) = CInt(Value)

            ' Only Non_Standard leaves the keyseat depth and width boxes editable. Every other
            ' keyway choice makes both boxes read-only.
            If Value <> BoreKeyway.Non_Standard Then
                txtBeltPulleyKeyseatDepth.IsReadOnly = True
                txtBeltPulleyKeyseatWidth.IsReadOnly = True
            Else
                txtBeltPulleyKeyseatDepth.IsReadOnly = False
                txtBeltPulleyKeyseatWidth.IsReadOnly = False
            End If
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property DIN7867_Rillenabstand_e() As Double
        '596.70 IP page 2307 says this value is 2% less than in DIN7867, but DIN7867 value is needed when the grooveId is actually calculated
        Get
            ' Groove-to-groove step for Poly-V sections. Epulley returns it, and dblMidPlane and
            ' the Poly-V drawing and sketch routines use it; half of it sets where the rim meets
            ' the first and last groove. Classic sections get 0.
            Select Case Belt_Section
                Case BeltType.H_PolyV_Pulley
                    Return 0.06299212598425198R * Inch
                Case BeltType.J_PolyV_Pulley
                    Return 0.09212598425196851R * Inch
                Case BeltType.K_PolyV_Pulley
                    Return 0.14015748031496064R * Inch
                Case BeltType.L_PolyV_Pulley
                    Return 0.18503937007874016R * Inch
                Case BeltType.M_PolyV_Pulley
                    Return 0.3700787401574803R * Inch
                Case Else
                    Return 0R
            End Select
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property DIN7867_DepthFull() As Double
        'For insertion of the belt the pulleys’ grooves must be wide enough
        '(diameter B) and deep enough (depth T).  596.70 IP page 2307
        Get
            ' Full groove depth for Poly-V sections. The arc-based drawing and sketch put the
            ' groove root at diameter dblPitchDiameter − 2·DIN7867_DepthFull, and Dpulley derives
            ' its Poly-V depth from this value. Classic sections get 0.
            Select Case Belt_Section
                Case BeltType.H_PolyV_Pulley
                    Return 0.05451814566929134R * Inch
                Case BeltType.J_PolyV_Pulley
                    Return 0.08556358267716536R * Inch
                Case BeltType.K_PolyV_Pulley
                    Return 0.15523044488188978R * Inch
                Case BeltType.L_PolyV_Pulley
                    Return 0.24004472047244094R * Inch
                Case BeltType.M_PolyV_Pulley
                    Return 0.48387646062992123R * Inch
                Case Else
                    Return 0R
            End Select
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property DIN7867_DepthStart() As Double
        Get
            ' Radial gap between the pitch diameter and the outside diameter for Poly-V sections.
            ' dblPulleyOD subtracts it twice and Pulley_OD adds it back twice. Classic sections
            ' get 0.
            Select Case Belt_Section
                Case BeltType.H_PolyV_Pulley
                    Return 0.0020665708661417323R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.J_PolyV_Pulley
                    Return 0.00445140157480315R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.K_PolyV_Pulley
                    Return 0.019495937007874015R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.L_PolyV_Pulley
                    Return 0.046441240157480315R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.M_PolyV_Pulley
                    Return 0.08909546456692914R * Inch ' DIN7867 and 596.70 IP 2307
                Case Else
                    Return 0R
            End Select
        End Get
    End Property

    <Browsable(False)> _
           Public ReadOnly Property DIN7867_D1X() As Double
        Get
            ' D1X and D1Y locate the outer flank point of a Poly-V groove. D1X is its axial offset
            ' from the groove centre and D1Y its depth below half the pitch diameter. The arc
            ' routines place circles and sketch points at (centre ± D1X, pitch/2 − D1Y).
            Select Case Belt_Section
                Case BeltType.H_PolyV_Pulley
                    Return 0.0259466968503937R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.J_PolyV_Pulley
                    Return 0.03866383858267717R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.K_PolyV_Pulley
                    Return 0.06082979527559055R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.L_PolyV_Pulley
                    Return 0.07772137795275591R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.M_PolyV_Pulley
                    Return 0.15729253937007875R * Inch ' DIN7867 and 596.70 IP 2307
                Case Else
                    Return 0R
            End Select
        End Get
    End Property

    <Browsable(False)> _
           Public ReadOnly Property DIN7867_D1Y() As Double
        Get
            Select Case Belt_Section
                Case BeltType.H_PolyV_Pulley
                    Return 0.005952279527559055R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.J_PolyV_Pulley
                    Return 0.009632346456692914R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.K_PolyV_Pulley
                    Return 0.025972118110236225R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.L_PolyV_Pulley
                    Return 0.05680312992125985R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.M_PolyV_Pulley
                    Return 0.10852400393700788R * Inch ' DIN7867 and 596.70 IP 2307
                Case Else
                    Return 0R
            End Select
        End Get
    End Property

    <Browsable(False)> _
           Public ReadOnly Property DIN7867_D2X() As Double
        Get
            ' D2X and D2Y locate the lower flank point, where the straight flank meets the root
            ' arc, at (centre ± D2X, pitch/2 − D2Y). The root arc spans between the two D2 points.
            Select Case Belt_Section
                Case BeltType.H_PolyV_Pulley
                    Return 0.011098732283464568R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.J_PolyV_Pulley
                    Return 0.014798311023622049R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.K_PolyV_Pulley
                    Return 0.018497885826771653R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.L_PolyV_Pulley
                    Return 0.014798311023622049R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.M_PolyV_Pulley
                    Return 0.02774683070866142R * Inch ' DIN7867 and 596.70 IP 2307
                Case Else
                    Return 0R
            End Select
        End Get
    End Property

    <Browsable(False)> _
           Public ReadOnly Property DIN7867_D2Y() As Double
        Get
            Select Case Belt_Section
                Case BeltType.H_PolyV_Pulley
                    Return 0.0467467283464567R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.J_PolyV_Pulley
                    Return 0.07520234645669291R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.K_PolyV_Pulley
                    Return 0.14227808661417324R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.L_PolyV_Pulley
                    Return 0.2296828346456693R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.M_PolyV_Pulley
                    Return 0.4644479212598426R * Inch ' DIN7867 and 596.70 IP 2307
                Case Else
                    Return 0R
            End Select
        End Get
    End Property

    <Browsable(False)> _
           Public ReadOnly Property DIN7867_PN() As Double
        Get
            Select Case Belt_Section
                Case BeltType.H_PolyV_Pulley
                    Return 0.03937007874015748R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.J_PolyV_Pulley
                    Return 0.05905511811023623R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.K_PolyV_Pulley
                    Return 0.0984251968503937R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.L_PolyV_Pulley
                    Return 0.1377952755905512R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.M_PolyV_Pulley
                    Return 0.2755905511811024R * Inch ' DIN7867 and 596.70 IP 2307
                Case Else
                    Return 0R
            End Select
        End Get
    End Property

    <Browsable(False)> _
           Public ReadOnly Property DIN7867_ra() As Double
        '596.70 IP page 2307 (it calls this value Ir)
        Get
            ' Radius of the rim-corner arcs in colRevolvePolyBeltWithArcs; their centres sit ra
            ' below the outside radius. Classic sections get 0.
            Select Case Belt_Section
                Case BeltType.H_PolyV_Pulley
                    Return 0.005905511811023622R * Inch
                Case BeltType.J_PolyV_Pulley
                    Return 0.007874015748031498R * Inch
                Case BeltType.K_PolyV_Pulley
                    Return 0.00984251968503937R * Inch
                Case BeltType.L_PolyV_Pulley
                    Return 0.015748031496062995R * Inch
                Case BeltType.M_PolyV_Pulley
                    Return 0.029527559055118113R * Inch
                Case Else
                    Return 0R
            End Select
        End Get
    End Property

    <Browsable(False)> _
   Public ReadOnly Property DIN7867_ri() As Double
        '596.70 IP page 2307 (it calls this value IR)
        Get
            ' Radius of the root arc in colRevolvePolyBeltWithArcs. Its centre sits ri above the
            ' root radius, dblPitchDiameter/2 − DIN7867_DepthFull.
            Select Case Belt_Section
                Case BeltType.H_PolyV_Pulley
                    Return 0.011811023622047244R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.J_PolyV_Pulley
                    Return 0.015748031496062995R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.K_PolyV_Pulley
                    Return 0.01968503937007874R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.L_PolyV_Pulley
                    Return 0.015748031496062995R * Inch ' DIN7867 and 596.70 IP 2307
                Case BeltType.M_PolyV_Pulley
                    Return 0.029527559055118113R * Inch ' DIN7867 and 596.70 IP 2307
                Case Else
                    Return 0R
            End Select
        End Get
    End Property


    ''' <summary>
    ''' Only sets the name after the HubBore constructor runs; everything else comes from field
    ''' initialisers. A new pulley is therefore an A section (the unset belt-type field reads as 0)
    ''' with one groove and a 5 Inch pitch diameter.
    ''' </summary>
    Public Sub New(Name As String)
        MyBase.New()
        strName = Name
    End Sub

    <Category("b Part Modeling"),
    Description("Sets the units for the component, select inches or mm.")>
    Public Overrides Property Units() As ciUnits
        'See note in Gear sub on this subject
        Get
            Return m_intUnits
        End Get
        Set(ByVal Value As ciUnits)
            ' SwitchUnits must run before m_intUnits is overwritten. It compares the new value
            ' with the current Units to choose the direction, and it exits at once if the two
            ' already match.
            SwitchUnits(Value)
            m_intUnits = Value
        End Set
    End Property

    Public Sub SwitchUnits(Value As ciUnits)
        ' Assigning the units already in use does nothing, so repeated assignments never rescale
        ' twice.
        If Value = Units Then Exit Sub

        Dim sngK As Single

        ' The factor depends on the units being left. From inches every length is multiplied by
        ' 25.4, so a 5 Inch pitch becomes 127; otherwise lengths are multiplied by 1/25.4 to go
        ' back to inches.
        If Units = ciUnits.Inches Then
            sngK = 25.4
        Else
            sngK = 0.0393700787401575
        End If

        dblPitchDiameter *= sngK
        dblCenterDistance *= sngK
        ' The bore and both hub sides (index 1 and 2) are scaled together with the pitch diameter
        ' and centre distance, so the whole part changes units consistently.
        dblBore(Me) *= sngK

        dblBoreChamfer *= sngK
        dblHubDiameterSide(1) *= sngK
        dblHubFilletSide(1) *= sngK
        dblHubProjectionSide(1) *= sngK
        dblHubDiameterSide(2) *= sngK
        dblHubFilletSide(2) *= sngK
        dblHubProjectionSide(2) *= sngK
    End Sub

    ''' <summary>
    ''' Picks the renderer by section name. Names with "Poly" at positions 3 to 6 go to
    ''' DrawPulleyPolyBeltWithArcs, and every other section goes to DrawPulleyVBelt.
    ''' DrawPulleyPolyBelt is not one of the two targets.
    ''' </summary>
    Shared Sub DrawPulley(ByVal V As BeltPulley, ByVal myAP As AssyPosition, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        If UCase(Mid(V.Belt_Section.ToString, 3, 4)) = "POLY" Then
            DrawPulleyPolyBeltWithArcs(V, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
        Else
            DrawPulleyVBelt(V, myAP, G, myPen, sngEW, sngNS, Rotation, Scale)
        End If
    End Sub

    Shared Sub DrawPulleyPolyBeltWithArcs(ByVal V As BeltPulley, ByVal myAP As AssyPosition, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        'not entirely correct, since Rillenabstand doesn't account for the width of belt in the groove.  See reference at http://www.efunda.com/designstandards/sheaves_belts/din.cfm

        Dim dblDist As Double
        Dim dblZOut As Double
        Dim dblZOut2 As Double
        Dim i As Integer
        Dim sngGraphicsUnits As Single = V.Inch
        ' Circles and edges are drawn at the negated Y of the assembly position, while
        ' DrawRingFace3dRev2 is given myAP.dblY itself.
        Dim dblY As Double = -myAP.dblY
        Dim myPen3 As New Pen(Color.FromArgb(120, V.Part_Color), 1.0F / G.DpiX)

        ' Rim diameter; for Poly-V it is below the pitch diameter by 2·DIN7867_DepthStart.
        Dim dblD As Double = V.dblPulleyOD
        ' Groove root diameter: the pitch diameter less two full groove depths.
        Dim dblPd As Double = V.dblPitchDiameter - V.DIN7867_DepthFull * 2
        Dim dblMp As Double = V.dblMidPlane

        ' Each pass draws one groove as a run of coaxial circles along Z, from the rim down a
        ' flank to the root and back up, joined by edge lines. Groove i is centred at face +
        ' Wpulley + i·Epulley; a K section with 4 grooves puts groove 2 at 0.098425 + 2 × 0.140157
        ' = 0.37874 Inch from the near face.
        For i = 0 To V.intNumberOfGrooves - 1
            dblDist = V.Epulley * i

            If i = 0 Then
                ' The near face ring is drawn once, at −dblMidPlane from the assembly Z.
                dblZOut = myAP.dblZ - dblMp
                DrawRingFace3dRev2(G, myPen, V.dblShadingID2ndSide(V), dblD, 0, 0, dblZOut, dblZOut, True, 0, 0, myAP.dblX, myAP.dblY, myAP.dblZ, sngEW, sngNS, 60, Scale / sngGraphicsUnits, 0.25F, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
            End If

            ' Rim circle half a groove step before this groove's centre, on the crest between
            ' grooves.
            dblZOut2 = myAP.dblZ - dblMp + V.Wpulley - V.DIN7867_Rillenabstand_e / 2 + dblDist
            DrawCircle3d(G, myPen, dblD, myAP.dblX, dblY, dblZOut2, 0, sngEW, sngNS, 60, Scale / sngGraphicsUnits, 0.25, False, 0)
            ' On the first groove the rim circle is joined to the near face. On later grooves
            ' dblZOut still holds the previous groove's last flank position, so these edges bridge
            ' the crest between the two grooves.
            If i = 0 Then
                DrawEdgesBetween2Circles(G, myPen, "Z"c, dblD, myAP.dblX, dblY, dblZOut2, dblD, myAP.dblX, dblY, dblZOut, 0, sngEW, sngNS, Scale / sngGraphicsUnits)
            Else
                DrawEdgesBetween2Circles(G, myPen, "Z"c, V.dblPitchDiameter - V.DIN7867_D1Y * 2, myAP.dblX, dblY, dblZOut2, dblD, myAP.dblX, dblY, dblZOut, 0, sngEW, sngNS, Scale / sngGraphicsUnits)
            End If
            ' Outer flank circle at centre − D1X, with radius pitch/2 − D1Y.
            dblZOut = myAP.dblZ - dblMp + V.Wpulley - V.DIN7867_D1X + dblDist
            DrawCircle3d(G, myPen, V.dblPitchDiameter - V.DIN7867_D1Y * 2, myAP.dblX, dblY, dblZOut, 0, sngEW, sngNS, 60, Scale / sngGraphicsUnits, 0.25, False, 0)
            DrawEdgesBetween2Circles(G, myPen, "Z"c, dblD, myAP.dblX, dblY, dblZOut, V.dblPitchDiameter - V.DIN7867_D1Y * 2, myAP.dblX, dblY, dblZOut2, 0, sngEW, sngNS, Scale / sngGraphicsUnits)

            ' Lower flank circle at centre − D2X, where the straight flank meets the root.
            dblZOut2 = myAP.dblZ - dblMp + V.Wpulley - V.DIN7867_D2X + dblDist
            DrawCircle3d(G, myPen, V.dblPitchDiameter - V.DIN7867_D2Y * 2, myAP.dblX, dblY, dblZOut2, 0, sngEW, sngNS, 60, Scale / sngGraphicsUnits, 0.25, False, 0)
            DrawEdgesBetween2Circles(G, myPen, "Z"c, V.dblPitchDiameter - V.DIN7867_D1Y * 2, myAP.dblX, dblY, dblZOut2, V.dblPitchDiameter - V.DIN7867_D2Y * 2, myAP.dblX, dblY, dblZOut, 0, sngEW, sngNS, Scale / sngGraphicsUnits)

            ' Root circle at the groove centre, with diameter dblPd.
            dblZOut = myAP.dblZ - dblMp + V.Wpulley + dblDist
            DrawCircle3d(G, myPen, dblPd, myAP.dblX, dblY, dblZOut, 0, sngEW, sngNS, 60, Scale / sngGraphicsUnits, 0.25, False, 0)
            DrawEdgesBetween2Circles(G, myPen, "Z"c, V.dblPitchDiameter - V.DIN7867_D2Y * 2, myAP.dblX, dblY, dblZOut, dblPd, myAP.dblX, dblY, dblZOut2, 0, sngEW, sngNS, Scale / sngGraphicsUnits)

            ' Mirror of the lower flank circle, on the far side of the groove centre.
            dblZOut2 = myAP.dblZ - dblMp + V.Wpulley + V.DIN7867_D2X + dblDist
            DrawCircle3d(G, myPen, V.dblPitchDiameter - V.DIN7867_D2Y * 2, myAP.dblX, dblY, dblZOut2, 0, sngEW, sngNS, 60, Scale / sngGraphicsUnits, 0.25, False, 0)
            DrawEdgesBetween2Circles(G, myPen, "Z"c, dblPd, myAP.dblX, dblY, dblZOut2, V.dblPitchDiameter - V.DIN7867_D2Y * 2, myAP.dblX, dblY, dblZOut, 0, sngEW, sngNS, Scale / sngGraphicsUnits)

            ' Mirror of the outer flank circle, on the far side of the groove centre.
            dblZOut = myAP.dblZ - dblMp + V.Wpulley + V.DIN7867_D1X + dblDist
            DrawCircle3d(G, myPen, V.dblPitchDiameter - V.DIN7867_D1Y * 2, myAP.dblX, dblY, dblZOut, 0, sngEW, sngNS, 60, Scale / sngGraphicsUnits, 0.25, False, 0)
            DrawEdgesBetween2Circles(G, myPen, "Z"c, V.dblPitchDiameter - V.DIN7867_D2Y * 2, myAP.dblX, dblY, dblZOut, V.dblPitchDiameter - V.DIN7867_D1Y * 2, myAP.dblX, dblY, dblZOut2, 0, sngEW, sngNS, Scale / sngGraphicsUnits)

            ' After the last groove, a rim circle half a step beyond its centre and the far face
            ' ring at +dblMidPlane close the outline.
            If i = V.intNumberOfGrooves - 1 Then
                dblZOut2 = myAP.dblZ - dblMp + V.Wpulley + V.DIN7867_Rillenabstand_e / 2 + dblDist
                DrawCircle3d(G, myPen, dblD, myAP.dblX, dblY, dblZOut2, 0, sngEW, sngNS, 60, Scale / sngGraphicsUnits, 0.25, False, 0)
                DrawEdgesBetween2Circles(G, myPen, "Z"c, V.dblPitchDiameter - V.DIN7867_D1Y * 2, myAP.dblX, dblY, dblZOut2, dblD, myAP.dblX, dblY, dblZOut, 0, sngEW, sngNS, Scale / sngGraphicsUnits)

                dblZOut = myAP.dblZ + dblMp
                DrawRingFace3dRev2(G, myPen, V.dblShadingID1stSide(V), dblD, 0, 0, dblZOut, dblZOut, False, 0, 0, myAP.dblX, myAP.dblY, myAP.dblZ, sngEW, sngNS, 60, Scale / sngGraphicsUnits, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
                DrawEdgesBetween2Circles(G, myPen, "Z"c, dblD, myAP.dblX, dblY, dblZOut, dblD, myAP.dblX, dblY, dblZOut2, 0, sngEW, sngNS, Scale / sngGraphicsUnits)
            End If
        Next

        ' Drawing is what sets dblPulleyThickness to the full face width.
        V.dblPulleyThickness = dblMp * 2R

        myPen3.Dispose()

    End Sub

    ''' <summary>
    ''' Straight-flank Poly-V renderer. Each groove is a rim circle, a shading circle of diameter
    ''' dblPulleyOD − 2·Dpulley half a step further along, and the edges between them, drawn with
    ''' the translucent myPen3. DrawPulley sends Poly-V sections to DrawPulleyPolyBeltWithArcs, not
    ''' here.
    ''' </summary>
    Shared Sub DrawPulleyPolyBelt(ByVal V As BeltPulley, ByVal myAP As AssyPosition, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        'page 2307 was key and helpful on this routine
        'for the Type N abbreviations used for the roots see the top
        'figures of General_Transmission_Eqs.pdf

        Dim dblDist As Double
        Dim dblZFace As Double
        Dim dblZOut As Double
        Dim dblZOut2 As Double
        Dim i As Integer
        Dim sngGraphicsUnits As Single = V.Inch
        Dim dblY As Double = -myAP.dblY
        Dim myPen3 As New Pen(Color.FromArgb(120, V.Part_Color), 1.0F / G.DpiX)
        ' Diameter of the groove apex circle; for Poly-V it uses the DIN7867_DepthFull-based
        ' Dpulley.
        Dim sngDShading As Single = V.dblPulleyOD - V.Dpulley * 2

        For i = 0 To V.intNumberOfGrooves - 1
            dblDist = V.Epulley * i
            If i = 0 Then
                dblZFace = myAP.dblZ - V.dblMidPlane
                DrawRingFace3dRev2(G, myPen, V.dblShadingID2ndSide(V), V.dblPulleyOD, 0, 0, dblZFace, dblZFace, True, 0, 0, myAP.dblX, myAP.dblY, myAP.dblZ, sngEW, sngNS, 60, Scale, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
            End If

            dblZOut = myAP.dblZ - V.dblMidPlane + V.Wpulley + dblDist
            DrawCircle3d(G, myPen, V.dblPulleyOD, myAP.dblX, dblY, dblZOut, 0, sngEW, sngNS, 60, Scale / sngGraphicsUnits, 0.25, False, 0)
            If i = 0 Then
                DrawEdgesBetween2Circles(G, myPen, "Z"c, V.dblPulleyOD, myAP.dblX, dblY, dblZFace, V.dblPulleyOD, myAP.dblX, dblY, dblZOut, 0, sngEW, sngNS, Scale / sngGraphicsUnits)
            Else
                ' For later grooves dblZOut2 still holds the previous groove's apex position, so
                ' this edge runs from the new rim circle back to that apex.
                DrawEdgesBetween2Circles(G, myPen3, "Z"c, V.dblPulleyOD, myAP.dblX, dblY, dblZOut, sngDShading, myAP.dblX, dblY, dblZOut2, 0, sngEW, sngNS, Scale / sngGraphicsUnits)
            End If

            dblZOut2 = myAP.dblZ - V.dblMidPlane + V.Wpulley + dblDist + V.Epulley / 2
            DrawCircle3d(G, myPen3, sngDShading, myAP.dblX, dblY, dblZOut2, 0, sngEW, sngNS, 60, Scale / sngGraphicsUnits, 0.25, False, 0)
            DrawEdgesBetween2Circles(G, myPen3, "Z"c, V.dblPulleyOD, myAP.dblX, dblY, dblZOut, sngDShading, myAP.dblX, dblY, dblZOut2, 0, sngEW, sngNS, Scale / sngGraphicsUnits)

            If i = V.intNumberOfGrooves - 1 Then
                dblZOut = myAP.dblZ - V.dblMidPlane + V.Wpulley + dblDist + V.Epulley
                DrawCircle3d(G, myPen, V.dblPulleyOD, myAP.dblX, dblY, dblZOut, 0, sngEW, sngNS, 60, Scale / sngGraphicsUnits, 0.25, False, 0)

                dblZFace = myAP.dblZ - V.dblMidPlane + V.Wpulley + dblDist + V.Epulley + V.Wpulley
                DrawRingFace3dRev2(G, myPen, V.dblShadingID1stSide(V), V.dblPulleyOD, 0, 0, dblZFace, dblZFace, True, 0, 0, myAP.dblX, myAP.dblY, myAP.dblZ, sngEW, sngNS, 60, Scale, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)

                DrawEdgesBetween2Circles(G, myPen3, "Z"c, V.dblPulleyOD, myAP.dblX, dblY, dblZOut, sngDShading, myAP.dblX, dblY, dblZOut2, 0, sngEW, sngNS, Scale / sngGraphicsUnits)
                DrawEdgesBetween2Circles(G, myPen, "Z"c, V.dblPulleyOD, myAP.dblX, dblY, dblZFace, V.dblPulleyOD, myAP.dblX, dblY, dblZOut, 0, sngEW, sngNS, Scale / sngGraphicsUnits)
            End If
        Next

        ' When the loop ends, dblDist still holds the last groove's offset, (n − 1)·Epulley.
        V.dblPulleyThickness = V.Epulley * 2 - dblDist

        myPen3.Dispose()

    End Sub

    ''' <summary>
    ''' Draws a classic V-groove pulley along Z. Each groove gets two rim circles at centre ±
    ''' Wpulley/2 and two bottom circles of diameter dblPulleyOD − 2·Dpulley at centre ±
    ''' sngRootGrooveWidth/2, with edges tracing the flanks, the bottom and the land between
    ''' grooves. Groove i is centred at myAP.dblZ − dblMidPlane + Epulley + Spulley·i; an A section
    ''' with 3 grooves has centres at −0.625, 0 and +0.625 Inch and faces at ±1.035 Inch.
    ''' </summary>
    Shared Sub DrawPulleyVBelt(ByVal V As BeltPulley, ByVal myAP As AssyPosition, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        'page 2307 was key and helpful on this routine
        'for the Type N abbreviations used for the roots see the top
        'figures of General_Transmission_Eqs.pdf

        Dim sngRootGrooveWidth As Single 'width in front view between root corners
        Dim dblDist As Double
        Dim iLoop As Integer
        Dim i As Integer


        Dim myPen2 As Pen
        Dim myPen_1stSide As Pen
        Dim myPen3 As Pen
        myPen_1stSide = New Pen(Color.Black, 1.0F / G.DpiX)
        myPen2 = New Pen(Color.Black, 2.0F / G.DpiX)


        Dim dblY As Double = -myAP.dblY

        ' Bottom width, narrowed from the rim width by both flanks: Wpulley −
        ' 2·Dpulley·tan(angle/2). For an A section, not deep, at 5 Inch pitch: 0.494 − 2 × 0.49 ×
        ' tan 17° ≈ 0.494 − 0.2996 = 0.194 Inch.
        sngRootGrooveWidth = CSng(V.Wpulley - V.Dpulley * 2 * Tan(V.sGrooveAngle / 2 * (Pi / 180)))

        myPen3 = New Pen(Color.FromArgb(120, V.Part_Color), 1.0F / G.DpiX)

        ' The outer loop makes two passes, iLoop = 1 then −1, and each pass draws the full set of
        ' grooves.
        For iLoop = 1 To -1 Step -2
            For i = 0 To V.intNumberOfGrooves - 1
                dblDist = V.Spulley * i

                If i = 0 Then
                    ' The face rings take Z offsets relative to myAP.dblZ, which is passed
                    ' separately, while the circles below add myAP.dblZ themselves.
                    DrawRingFace3dRev2(G, myPen, V.dblShadingID1stSide(V), V.dblPulleyOD, 0, 0, -V.dblMidPlane, -V.dblMidPlane, True, 0, 0, myAP.dblX, -myAP.dblY, myAP.dblZ, sngEW, sngNS, 60, Scale / V.Inch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
                End If

                DrawCircle3d(G, myPen, V.dblPulleyOD, myAP.dblX, dblY, myAP.dblZ + V.Epulley + dblDist - V.Wpulley / 2 - V.dblMidPlane, 0, sngEW, sngNS, 60, Scale / V.Inch, 0.25, False, 0)
                If i = 0 Then
                    DrawEdgesBetween2Circles(G, myPen, "Z"c, V.dblPulleyOD, myAP.dblX, dblY, myAP.dblZ - V.dblMidPlane, V.dblPulleyOD, myAP.dblX, dblY, myAP.dblZ + V.Epulley + dblDist - V.Wpulley / 2 - V.dblMidPlane, 0, sngEW, sngNS, Scale / V.Inch)
                Else
                    ' For later grooves the rim land runs from the previous groove's far rim edge
                    ' (centre − Spulley + Wpulley/2) to this groove's near rim edge.
                    DrawEdgesBetween2Circles(G, myPen, "Z"c, V.dblPulleyOD, myAP.dblX, dblY, myAP.dblZ + V.Epulley + dblDist + V.Wpulley / 2 - V.Spulley - V.dblMidPlane, V.dblPulleyOD, myAP.dblX, dblY, myAP.dblZ + V.Epulley + dblDist - V.Wpulley / 2 - V.dblMidPlane, 0, sngEW, sngNS, Scale / V.Inch)
                End If
                DrawCircle3d(G, myPen3, V.dblPulleyOD - V.Dpulley * 2, myAP.dblX, dblY, myAP.dblZ + V.Epulley + dblDist - sngRootGrooveWidth / 2 - V.dblMidPlane, 0, sngEW, sngNS, 60, Scale / V.Inch, 0.25, False, 0)
                DrawEdgesBetween2Circles(G, myPen3, "Z"c, V.dblPulleyOD - V.Dpulley * 2, myAP.dblX, dblY, myAP.dblZ + V.Epulley + dblDist - V.Wpulley / 2 - V.dblMidPlane, V.dblPulleyOD, myAP.dblX, dblY, myAP.dblZ + V.Epulley + dblDist - sngRootGrooveWidth / 2 - V.dblMidPlane, 0, sngEW, sngNS, Scale / V.Inch)

                DrawCircle3d(G, myPen3, V.dblPulleyOD - V.Dpulley * 2, myAP.dblX, dblY, myAP.dblZ + V.Epulley + dblDist + sngRootGrooveWidth / 2 - V.dblMidPlane, 0, sngEW, sngNS, 60, Scale / V.Inch, 0.25, False, 0)
                DrawEdgesBetween2Circles(G, myPen3, "Z"c, V.dblPulleyOD - V.Dpulley * 2, myAP.dblX, dblY, myAP.dblZ + V.Epulley + dblDist + sngRootGrooveWidth / 2 - V.dblMidPlane, V.dblPulleyOD - V.Dpulley * 2, myAP.dblX, dblY, myAP.dblZ + V.Epulley + dblDist - sngRootGrooveWidth / 2 - V.dblMidPlane, 0, sngEW, sngNS, Scale / V.Inch)

                DrawCircle3d(G, myPen, V.dblPulleyOD, myAP.dblX, dblY, myAP.dblZ + V.Epulley + dblDist + V.Wpulley / 2 - V.dblMidPlane, 0, sngEW, sngNS, 60, Scale / V.Inch, 0.25, False, 0)
                DrawEdgesBetween2Circles(G, myPen3, "Z"c, V.dblPulleyOD - V.Dpulley * 2, myAP.dblX, dblY, myAP.dblZ + V.Epulley + dblDist + V.Wpulley / 2 - V.dblMidPlane, V.dblPulleyOD, myAP.dblX, dblY, myAP.dblZ + V.Epulley + dblDist + sngRootGrooveWidth / 2 - V.dblMidPlane, 0, sngEW, sngNS, Scale / V.Inch)
                If i = V.intNumberOfGrooves - 1 Then
                    ' The far face sits at Epulley·2 + (n − 1)·Spulley − dblMidPlane, which equals
                    ' +dblMidPlane. The last groove therefore ends Epulley from the face,
                    ' mirroring the first.
                    DrawRingFace3dRev2(G, myPen, V.dblShadingID2ndSide(V), V.dblPulleyOD, 0, 0, V.Epulley * 2 + dblDist - V.dblMidPlane, V.Epulley * 2 + dblDist - V.dblMidPlane, False, 0, 0, myAP.dblX, -myAP.dblY, myAP.dblZ, sngEW, sngNS, 60, Scale / V.Inch, 0.25, False, objOptions.Shaded_Display_Near_Side.GetHashCode)
                    DrawEdgesBetween2Circles(G, myPen, "Z"c, V.dblPulleyOD, myAP.dblX, dblY, myAP.dblZ + V.Epulley + dblDist + V.Wpulley / 2 - V.dblMidPlane, V.dblPulleyOD, myAP.dblX, dblY, myAP.dblZ + V.Epulley * 2 + dblDist - V.dblMidPlane, 0, sngEW, sngNS, Scale / V.Inch)
                End If
            Next
        Next

        ' The three pens created in this routine are disposed here; myPen belongs to the caller
        ' and is left alone.
        myPen3.Dispose()
        myPen2.Dispose()
        myPen_1stSide.Dispose()

    End Sub

    ''' <summary>
    ''' Its only effects go through Number_Of_Grooves. For a non-deep pulley it sets the count to 1
    ''' (subject to the lock), and for J and L sections it then raises the count to 6. The
    ''' pitch-diameter branches contain no statements.
    ''' </summary>
    Public Sub GetPulleyValuesOLD()
        'refer to appendix K for notes on how to get the pulley specs

        Select Case Deep_Groove
            Case False
                Number_Of_Grooves = 1
                Select Case Belt_Section
                    Case BeltType.A_Pulley
                        Select Case dblPitchDiameter
                            Case Is <= 5.4
                            Case Is > 5.4
                        End Select
                    Case BeltType.B_Pulley
                        Select Case dblPitchDiameter
                            Case Is <= 7
                            Case Is > 7
                        End Select
                    Case BeltType.AB_Combo_Pulley
                        Select Case dblPitchDiameter
                            Case Is <= 6.8
                            Case Is > 7
                        End Select
                    Case BeltType.C_Pulley
                        Select Case dblPitchDiameter
                            Case Is <= 7.99
                            Case Is > 7.99 And dblPitchDiameter <= 12
                            Case Is > 12
                        End Select
                    Case BeltType.D_Pulley
                        Select Case dblPitchDiameter
                            Case Is <= 12.99
                            Case Is > 12.99 And dblPitchDiameter <= 17
                            Case Is > 17
                        End Select
                    Case BeltType.E_Pulley
                        Select Case dblPitchDiameter
                            Case Is <= 24
                            Case Is > 24
                        End Select
                    Case BeltType.V3_Pulley
                        Select Case dblPitchDiameter
                            Case Is < 3.5
                            Case Is >= 3.5 And dblPitchDiameter <= 6
                            Case Is > 6 And dblPitchDiameter <= 12
                            Case Is > 12
                        End Select
                    Case BeltType.V5_Pulley
                        Select Case dblPitchDiameter
                            Case Is < 10
                            Case Is >= 10 And dblPitchDiameter <= 16
                            Case Is > 16
                        End Select
                    Case BeltType.V8_Pulley
                        Select Case dblPitchDiameter
                            Case Is < 16
                            Case Is >= 16 And dblPitchDiameter <= 22.4
                            Case Is > 22.4
                        End Select
                    Case BeltType.J_PolyV_Pulley
                        If Number_Of_Grooves < 6 Then Number_Of_Grooves = 6
                    Case BeltType.L_PolyV_Pulley
                        If Number_Of_Grooves < 6 Then Number_Of_Grooves = 6
                    Case BeltType.M_PolyV_Pulley
                End Select
            Case True
                Select Case Belt_Section
                    Case BeltType.A_Pulley
                        Select Case dblPitchDiameter
                            Case Is <= 5.4
                            Case Is > 5.4
                        End Select
                    Case BeltType.B_Pulley
                        Select Case dblPitchDiameter
                            Case Is <= 7
                            Case Is > 7
                        End Select
                    Case BeltType.C_Pulley
                        Select Case dblPitchDiameter
                            Case Is <= 7.99
                            Case Is > 7.99 And dblPitchDiameter <= 12
                            Case Is > 12
                        End Select
                    Case BeltType.D_Pulley
                        Select Case dblPitchDiameter
                            Case Is <= 12.99
                            Case Is > 12.99 And dblPitchDiameter <= 17
                            Case Is > 17
                        End Select
                    Case BeltType.E_Pulley
                        Select Case dblPitchDiameter
                            Case Is <= 24
                            Case Is > 24
                        End Select
                End Select
        End Select

    End Sub

#Region "New format"
    ''' <summary>
    ''' Assembles a PartFeaturesALL for CAD output: a 360° base revolve of the groove profile about
    ''' a fixed construction line along X, an auxiliary pitch-circle sketch, one revolve per hub
    ''' side, a bore cut, a keyway cut and the child bore object. Every sketch collection is rebuilt
    ''' by its property getter on each read, so the result always reflects the current section,
    ''' groove count and pitch diameter.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property PartCAD(ByVal myAP As AssyPosition, blnForDXF As Boolean) As PartFeaturesALL
        Get
            Dim sngRevolveBy As Single = 360 'degrees

            PartCAD = New PartFeaturesALL
            PartCAD.Units = Inch
            PartCAD.PartName = strName

            'Revlove Base Data**************************************************************
            Dim LineCI As New LineCI
            With LineCI
                .Xs = 0R
                .Ys = 0R
                .Xe = 1R
                .Ye = 0R
                .Construction = True
                .Restraint(0) = EntitiesCI.Restraints.Fixed
            End With

            PartCAD.SketchRevolveBase.Axis = LineCI
            PartCAD.SketchRevolveBase.Name = strName
            PartCAD.SketchRevolveBase.Degrees = sngRevolveBy
            PartCAD.SketchRevolveBase.IsCut = False

            PartCAD.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            ' Enum values 0 to 8 are the classic sections and use the straight-flank V profile.
            ' Values 9 to 13 are Poly-V and use the arc profile; H_PolyV_Pulley is 9, so it goes
            ' to colRevolvePolyBeltWithArcs.
            If Belt_Section < 9 Then
                PartCAD.SketchRevolveBase.SketchCI.Entities = colRevolveVBelt
                PartCAD.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & strName
            Else
                PartCAD.SketchRevolveBase.SketchCI.Entities = colRevolvePolyBeltWithArcs
                PartCAD.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & strName
            End If

            'Auxiliary Sketch*****************************************************************
            PartCAD.AuxiliarySketch.SketchCI.Entities = colAuxiliarySketch
            PartCAD.AuxiliarySketch.SketchCI.SketchName = "AuxiliarySketch" & strName
            PartCAD.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            PartCAD.AuxiliarySketch.Depth1 = 0R
            PartCAD.AuxiliarySketch.Depth2 = 0R

            'Revolve Side 1***************************************************************
            PartCAD.HubRevolve1.SketchCI.Entities = colHubRevolveEntities(1, dblMidPlane)
            PartCAD.HubRevolve1.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right

            PartCAD.HubRevolve1.SketchCI.SketchName = "HubSketchSide1"
            PartCAD.HubRevolve1.Name = "HubRevolve1"
            PartCAD.HubRevolve1.Degrees = sngRevolveBy
            ' A positive projection adds material on that side. Zero or a negative projection
            ' turns the hub revolve into a cut.
            If dblHubProjectionSide(1) > 0R Then
                PartCAD.HubRevolve1.IsCut = False
            Else
                PartCAD.HubRevolve1.IsCut = True
            End If

            'Revolve Side 2***************************************************************
            PartCAD.HubRevolve2.SketchCI.Entities = colHubRevolveEntities(2, dblMidPlane)
            PartCAD.HubRevolve2.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            PartCAD.HubRevolve2.SketchCI.SketchName = "HubSketchSide2"
            PartCAD.HubRevolve2.Name = "HubRevolve2"
            PartCAD.HubRevolve2.Degrees = sngRevolveBy
            If dblHubProjectionSide(2) > 0R Then
                PartCAD.HubRevolve2.IsCut = False
            Else
                PartCAD.HubRevolve2.IsCut = True
            End If

            'Bore*******************************************************************************
            PartCAD.TaperBoreRevolve.SketchCI.Entities = colBoreCutRevolveEntities(Me, 0)
            PartCAD.TaperBoreRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            PartCAD.TaperBoreRevolve.SketchCI.SketchName = "BoreRevolveSketch"
            PartCAD.TaperBoreRevolve.Axis = LineCI
            PartCAD.TaperBoreRevolve.Degrees = sngRevolveBy
            PartCAD.TaperBoreRevolve.IsCut = True
            PartCAD.TaperBoreRevolve.Name = "BoreRevolveCut"

            PartCAD.Keyway.SketchCI.Entities = colKeyway(Me, 0)
            PartCAD.Keyway.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            PartCAD.Keyway.SketchCI.SketchName = "KeywaySketch"
            PartCAD.Keyway.Name = "Keyway"
            PartCAD.Keyway.IsCut = True

            '*******************************************************************************
            PartCAD.objBore = GetChildBoreObject(Me)

            PartCAD.Pattern.Plane = PartFeaturesALL.PlanesCI.Front

        End Get
    End Property

    ''' <summary>
    ''' Builds the closed half-section that PartCAD revolves for classic sections, with X along the
    ''' axis and Y as radius. The outline goes up the +dblMidPlane face, along the rim, down, across
    ''' and up each groove, along the rim to −dblMidPlane, down that face and back along the axis.
    ''' Groove i is centred at X = dblMidPlane − Spulley·i − Epulley. The first groove carries the
    ''' named dimensions; later grooves are tied to entity 4 with Equal and Parallel relations
    ''' instead.
    ''' </summary>
    <Browsable(False)> _
    Public Property colRevolveVBelt() As Collection
        Get
            '***Sketch Objects for the Pulley*************************************************************
            Dim LineCI As New LineCI
            Dim colEnts As New Collection
            Dim sngW As Single
            Dim i As Short
            Dim dblDist As Double

            If Not m_colRevolveEntities Is Nothing Then
                For i = 0 To m_colRevolveEntities.Count
                    m_colRevolveEntities.Remove(0)
                Next
            End If

            ' Width at the groove bottom, the same formula as in DrawPulleyVBelt. For an A section
            ' at 5 Inch pitch it is about 0.194 Inch, so the bottom runs ±0.097 Inch about the
            ' centre at radius dblPulleyOD/2 − Dpulley.
            sngW = CSng(Wpulley - Dpulley * 2 * Tan(sGrooveAngle / 2 * (Pi / 180))) 'groove width at pitch line

            For i = 0 To intNumberOfGrooves - 1
                dblDist = Spulley * i

                If i = 0 Then
                    colEnts.Add(New LineCI)
                    LineCI = colEnts(colEnts.Count)
                    With LineCI
                        .Xs = dblMidPlane
                        .Ys = 0R
                        .Xe = dblMidPlane
                        .Ye = dblPulleyOD / 2R
                        .Restraint(0) = EntitiesCI.Restraints.Vertical
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                        .DimensionPartner(0) = 0
                        .DimensionName(0) = "VeeSide1"
                    End With
                    colEnts.Add(New LineCI)
                    LineCI = colEnts(colEnts.Count)
                    With LineCI
                        ' Rim segment from the face to the first groove's near edge at centre +
                        ' Wpulley/2. For a single A groove, dblMidPlane is 0.41 Inch and the
                        ' segment runs from X 0.41 to 0.247 Inch.
                        .Xs = dblMidPlane - dblDist
                        .Ys = dblPulleyOD / 2R
                        .Xe = dblMidPlane - dblDist - Epulley + Wpulley / 2R
                        .Ye = dblPulleyOD / 2R
                        .Restraint(0) = EntitiesCI.Restraints.Horizontal
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
                        .DimensionPartner(0) = -1
                        .DimensionName(0) = "VeeOutsideDiameter"
                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(1) = "VeeODLineLength"
                        .DimX(1) = .Xs * 2
                        .DimY(1) = .Ys * 1.5
                    End With
                Else
                    colEnts.Add(New LineCI)
                    LineCI = colEnts(colEnts.Count)
                    With LineCI
                        ' Rim land between grooves, from the previous groove's far edge (shifted
                        ' by Spulley) to this groove's near edge. Only the second groove names its
                        ' length; later ones are set Equal to entity 4.
                        .Xs = dblMidPlane - dblDist - Epulley + Spulley - Wpulley / 2R
                        .Ys = dblPulleyOD / 2R
                        .Xe = dblMidPlane - dblDist - Epulley + Wpulley / 2R
                        .Ye = dblPulleyOD / 2R
                        .Restraint(0) = EntitiesCI.Restraints.Horizontal
                        If i = 1 Then
                            .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                            .DimensionName(1) = "VeeODInnerLineLength"
                            .DimX(1) = .Xs * 2
                            .DimY(1) = .Ys * 1.5
                        Else
                            .DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                            .DimensionPartner(0) = 4
                        End If
                    End With
                End If

                ' Near flank, from the rim at centre + Wpulley/2 down to the bottom corner at
                ' centre + sngW/2.
                colEnts.Add(New LineCI)
                LineCI = colEnts(colEnts.Count)
                With LineCI
                    .Xs = dblMidPlane - dblDist - Epulley + Wpulley / 2R
                    .Ys = dblPulleyOD / 2R
                    .Xe = dblMidPlane - dblDist - Epulley + sngW / 2
                    .Ye = dblPulleyOD / 2R - Dpulley

                    If i = 0 Then
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "Vee1X"
                        .DimX(0) = .Ye * 2
                        .DimY(0) = (.Xe + .Xs) / 2R

                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        .DimensionName(1) = "Vee1Y"
                        .DimX(1) = (.Ys + .Ye) / 2R
                        .DimY(1) = .Xs * 4
                    Else
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                        .DimensionPartner(0) = 4
                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.Parallel
                        .DimensionPartner(1) = 4
                    End If
                End With

                ' Groove bottom at radius dblPulleyOD/2 − Dpulley, spanning ±sngW/2 about the
                ' centre.
                colEnts.Add(New LineCI)
                LineCI = colEnts(colEnts.Count)
                With LineCI
                    .Xs = dblMidPlane - dblDist - Epulley + sngW / 2
                    .Ys = dblPulleyOD / 2R - Dpulley
                    .Xe = dblMidPlane - dblDist - Epulley - sngW / 2
                    .Ye = dblPulleyOD / 2R - Dpulley
                    .Restraint(0) = EntitiesCI.Restraints.Horizontal
                    If i = 0 Then
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "VeeBottomLength"
                        .DimX(0) = .Ye * 2
                        .DimY(0) = (.Xe + .Xs) / 2R
                    Else
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                        .DimensionPartner(0) = 4
                    End If
                End With

                ' Far flank, from the bottom corner back up to the rim at centre − Wpulley/2.
                colEnts.Add(New LineCI)
                LineCI = colEnts(colEnts.Count)
                With LineCI
                    .Xs = dblMidPlane - dblDist - Epulley - sngW / 2
                    .Ys = dblPulleyOD / 2R - Dpulley
                    .Xe = dblMidPlane - dblDist - Epulley - Wpulley / 2R
                    .Ye = dblPulleyOD / 2R
                    If i = 0 Then
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "Vee2X"
                        .DimX(0) = .Ye * 2
                        .DimY(0) = (.Xe + .Xs) / 2R

                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        .DimensionName(1) = "Vee2Y"
                        .DimX(1) = (.Ys + .Ye) / 2R
                        .DimY(1) = .Xs * 4
                    Else
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                        .DimensionPartner(0) = 4
                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.Parallel
                        .DimensionPartner(1) = 4
                    End If
                End With
            Next

            ' After the loop dblDist still holds the last groove's offset, so this rim segment
            ' starts at the last groove's far edge and runs to the −dblMidPlane face.
            colEnts.Add(New LineCI)
            LineCI = colEnts(colEnts.Count)
            With LineCI
                .Xs = dblMidPlane - dblDist - Epulley - Wpulley / 2R
                .Ys = dblPulleyOD / 2R
                .Xe = -dblMidPlane
                .Ye = dblPulleyOD / 2R
                .Restraint(0) = EntitiesCI.Restraints.Horizontal
                .DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                .DimensionPartner(0) = CShort(intNumberOfGrooves * 4)
            End With

            colEnts.Add(New LineCI)
            LineCI = colEnts(colEnts.Count)
            With LineCI
                .Xs = -dblMidPlane
                .Ys = dblPulleyOD / 2R
                .Xe = -dblMidPlane
                .Ye = 0R
                .Restraint(0) = EntitiesCI.Restraints.Vertical
            End With

            ' Closing line along the axis, restrained as Fixed.
            colEnts.Add(New LineCI)
            LineCI = colEnts(colEnts.Count)
            With LineCI
                .Xs = -dblMidPlane
                .Ys = 0R
                .Xe = dblMidPlane
                .Ye = 0R
                .Restraint(0) = EntitiesCI.Restraints.Horizontal
                .Restraint(1) = EntitiesCI.Restraints.Fixed
            End With

            Return colEnts
        End Get
        Set(ByVal Value As Collection)
            m_colRevolveEntities = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the Poly-V half-section that PartCAD revolves, with rounded rim corners and rounded
    ''' roots per DIN 7867. X runs along the axis and Y is the radius, and groove i is centred at X
    ''' = dblMidPlane − Wpulley − Epulley·i. Each groove is a rim-corner arc down to the outer flank
    ''' point, a straight flank to the lower flank point, a root arc across, and a flank back up.
    ''' Every groove entity is Fixed; the only dimension relations are on the two face lines.
    ''' </summary>
    <Browsable(False)> _
Public Property colRevolvePolyBeltWithArcs() As Collection
        Get
            'dblMidPlane is used for the location of the datum line
            '***Sketch Objects for the Pulley*************************************************************
            Dim LineCI As New LineCI
            Dim Arc As New ArcByCSECI
            Dim colEnts As New Collection
            Dim i As Short
            Dim dblDist As Double
            Dim dblXs1 As Double
            Dim dblXe1 As Double
            Dim dblXe3 As Double
            Dim dblDiam As Single

            dblDiam = dblPulleyOD / 2R - Dpulley

            If Not m_colRevolveEntities Is Nothing Then
                For i = 0 To m_colRevolveEntities.Count
                    m_colRevolveEntities.Remove(0)
                Next
            End If

            '             R1
            '-----------------
            '                   *
            '                   R2(L1)
            '                   R3

            Dim dblWpulley As Double = Wpulley
            Dim dblOD As Double = dblPulleyOD
            ' Root radius is dblPd/2; adding ri to it gives the height of the root arc centre.
            Dim dblPd As Double = dblPitchDiameter - DIN7867_DepthFull * 2R
            Dim dblMp As Double = dblMidPlane

            ' For a K section with 4 grooves, groove 0 is centred at 0.30866 − 0.098425 = 0.21024
            ' Inch and groove 3 at −0.21023 Inch, symmetric about the centre plane.
            For i = 0 To intNumberOfGrooves - 1
                dblDist = Epulley * i

                ' dblXs1 is this groove's centre X.
                dblXs1 = dblMp - dblDist - dblWpulley

                dblXe1 = dblMp - dblDist - dblWpulley - Epulley / 2R

                dblXe3 = dblMp - dblDist - dblWpulley - Epulley

                If i = 0 Then
                    colEnts.Add(New LineCI)
                    LineCI = colEnts(colEnts.Count)
                    With LineCI
                        .Xs = dblMp
                        .Ys = 0R
                        .Xe = dblMp
                        .Ye = dblOD / 2R
                        .Restraint(0) = EntitiesCI.Restraints.Vertical
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                        .DimensionPartner(0) = 0
                        .DimensionName(0) = "VeeSide1"
                        .DimX(0) = .Ye / 2
                        .DimY(0) = .Xs * 2
                    End With
                    colEnts.Add(New LineCI)
                    LineCI = colEnts(colEnts.Count)
                    With LineCI
                        .Xs = dblMp
                        .Ys = dblOD / 2R
                        ' The opening rim segment ends half a groove step short of the first
                        ' groove centre, where the first rim-corner arc begins.
                        .Xe = dblXs1 + DIN7867_Rillenabstand_e / 2
                        .Ye = dblOD / 2R
                        .Restraint(0) = EntitiesCI.Restraints.Fixed
                    End With
                End If

                If i = 0 Then
                    colEnts.Add(New ArcByCSECI)
                    Arc = colEnts(colEnts.Count)
                    With Arc
                        ' First rim-corner arc. Its centre sits directly below the rim end point,
                        ' ra down, and it runs to the outer flank point at centre + D1X.
                        .Xs = dblMp - dblWpulley + DIN7867_Rillenabstand_e / 2 - dblDist
                        .Ys = dblOD / 2R
                        .Xe = dblMp - dblWpulley + DIN7867_D1X - dblDist
                        .Ye = dblPitchDiameter / 2 - DIN7867_D1Y
                        .Xc = .Xs
                        .Yc = dblOD / 2R - DIN7867_ra
                        .Direction = 1
                        .Restraint(0) = EntitiesCI.Restraints.Fixed
                    End With
                Else
                    colEnts.Add(New ArcByCSECI)
                    Arc = colEnts(colEnts.Count)
                    With Arc
                        ' For later grooves the crest arc starts at the end of the previous
                        ' groove's last flank line, still held in LineCI. It ends at this groove's
                        ' outer flank point at the same height, with its centre midway between the
                        ' two.
                        .Xs = LineCI.Xe
                        .Ys = LineCI.Ye
                        .Xe = dblMp - dblWpulley + DIN7867_D1X - dblDist
                        .Ye = Arc.Ys
                        .Xc = (.Xs + .Xe) / 2
                        .Yc = dblOD / 2R - DIN7867_ra
                        .Direction = 1
                        .Restraint(0) = EntitiesCI.Restraints.Fixed
                    End With
                End If

                colEnts.Add(New LineCI)
                LineCI = colEnts(colEnts.Count)
                With LineCI
                    .Xs = Arc.Xe
                    .Ys = Arc.Ye
                    .Xe = dblMp - dblWpulley + DIN7867_D2X - dblDist
                    .Ye = dblPitchDiameter / 2 - DIN7867_D2Y
                    .Restraint(0) = EntitiesCI.Restraints.Fixed
                End With

                colEnts.Add(New ArcByCSECI)
                Arc = colEnts(colEnts.Count)
                With Arc
                    ' Root arc from centre + D2X to centre − D2X at the D2 height, centred on the
                    ' groove centre line and ri above the root radius. Direction −1 makes it turn
                    ' the opposite way to the rim arcs.
                    .Xs = LineCI.Xe
                    .Ys = LineCI.Ye
                    .Xe = dblMp - dblWpulley - DIN7867_D2X - dblDist
                    .Ye = Arc.Ys
                    .Xc = (.Xs + .Xe) / 2
                    .Yc = dblPd / 2 + DIN7867_ri
                    .Direction = -1
                    .Restraint(0) = EntitiesCI.Restraints.Fixed
                End With

                colEnts.Add(New LineCI)
                LineCI = colEnts(colEnts.Count)
                With LineCI
                    .Xs = Arc.Xe
                    .Ys = Arc.Ye
                    .Xe = dblMp - dblWpulley - DIN7867_D1X - dblDist
                    .Ye = dblPitchDiameter / 2R - DIN7867_D1Y
                    .Restraint(0) = EntitiesCI.Restraints.Fixed
                End With

                ' The last groove closes the profile: a rim-corner arc up to half a step beyond
                ' its centre, the rim out to −dblMidPlane, and the far face down to the axis.
                If i = intNumberOfGrooves - 1 Then
                    '                  R3
                    '  *
                    '               R2(L1)
                    '                   R1

                    colEnts.Add(New ArcByCSECI)
                    Arc = colEnts(colEnts.Count)
                    With Arc
                        .Xs = LineCI.Xe
                        .Ys = LineCI.Ye
                        .Xe = dblMp - dblWpulley - DIN7867_Rillenabstand_e / 2 - dblDist
                        .Ye = dblOD / 2R
                        .Xc = .Xe
                        .Yc = dblOD / 2R - DIN7867_ra
                        .Direction = 1
                        .Restraint(0) = EntitiesCI.Restraints.Fixed
                    End With

                    colEnts.Add(New LineCI)
                    LineCI = colEnts(colEnts.Count)
                    With LineCI
                        .Xs = Arc.Xe
                        .Ys = dblOD / 2R
                        .Xe = -dblMp
                        .Ye = dblOD / 2R
                        .Restraint(0) = EntitiesCI.Restraints.Fixed
                    End With

                    colEnts.Add(New LineCI)
                    LineCI = colEnts(colEnts.Count)
                    With LineCI
                        .Xs = -dblMp
                        .Ys = dblOD / 2R
                        .Xe = -dblMp
                        .Ye = 0R
                        .Restraint(0) = EntitiesCI.Restraints.Vertical
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                        .DimensionPartner(0) = 0
                    End With
                End If
            Next

            ' Axis line that closes the loop, restrained as Horizontal and Fixed.
            colEnts.Add(New LineCI)
            LineCI = colEnts(colEnts.Count)
            With LineCI
                .Xs = -dblMp
                .Ys = 0R
                .Xe = dblMp
                .Ye = 0R
                .Restraint(0) = EntitiesCI.Restraints.Horizontal
                .Restraint(1) = EntitiesCI.Restraints.Fixed
            End With

            Return colEnts
        End Get

        Set(ByVal Value As Collection)
            m_colRevolveEntities = Value
        End Set
    End Property

    ''' <summary>
    ''' Straight-flank Poly-V half-section. Each groove is two lines forming a V: from the rim at
    ''' dblXs1 down to the apex at dblXe1, at radius dblPulleyOD/2 − Dpulley, and back up to the rim
    ''' at dblXe3, one full Epulley step along. PartCAD uses colRevolvePolyBeltWithArcs for Poly-V
    ''' sections, not this one.
    ''' </summary>
    <Browsable(False)> _
     Public Property colRevolvePolyBelt() As Collection
        Get
            'dblMidPlane is used for the location of the datum line
            '***Sketch Objects for the Pulley*************************************************************
            Dim LineCI As New LineCI
            Dim Arc As New ArcByCSECI
            Dim colEnts As New Collection
            Dim i As Short
            Dim dblDist As Double
            Dim dblXs1 As Double
            Dim dblXe1 As Double
            Dim dblXe3 As Double
            Dim dblDiam As Single

            ' dblDiam holds a radius, the apex height OD/2 − Dpulley, stored as a Single.
            dblDiam = dblPulleyOD / 2R - Dpulley

            If Not m_colRevolveEntities Is Nothing Then
                For i = 0 To m_colRevolveEntities.Count
                    m_colRevolveEntities.Remove(0)
                Next
            End If

            '              R1
            '-----------------
            '                   *
            '                   R2(L1)
            '                   R3

            Dim dblWpulley As Double = Wpulley

            For i = 0 To intNumberOfGrooves - 1
                dblDist = Epulley * i

                ' Consecutive grooves share rim points. Groove i ends at dblXe3 = dblMidPlane −
                ' Wpulley − Epulley·(i + 1), which is where groove i + 1 starts, so no rim land is
                ' drawn between grooves.
                dblXs1 = dblMidPlane - dblDist - dblWpulley

                dblXe1 = dblMidPlane - dblDist - dblWpulley - Epulley / 2R

                dblXe3 = dblMidPlane - dblDist - dblWpulley - Epulley

                If i = 0 Then
                    colEnts.Add(New LineCI)
                    LineCI = colEnts(colEnts.Count)
                    With LineCI
                        .Xs = dblMidPlane
                        .Ys = 0R
                        .Xe = dblMidPlane
                        .Ye = dblPulleyOD / 2R
                        .Restraint(0) = EntitiesCI.Restraints.Vertical
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                        .DimensionPartner(0) = 0
                        .DimensionName(0) = "VeeSide1"
                        .DimX(0) = .Ye / 2
                        .DimY(0) = .Xs * 2
                    End With
                    colEnts.Add(New LineCI)
                    LineCI = colEnts(colEnts.Count)
                    With LineCI
                        .Xs = dblMidPlane
                        .Ys = dblPulleyOD / 2R
                        .Xe = dblXs1
                        .Ye = dblPulleyOD / 2R
                        .Restraint(0) = EntitiesCI.Restraints.Horizontal
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
                        .DimensionPartner(0) = -1
                        .DimensionName(0) = "VeeOutsideDiameter"
                        .DimX(0) = .Ye * 6
                        .DimY(0) = .Xs / 2
                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(1) = "VeeODLineLength"
                        .DimX(1) = .Xs * 2
                        .DimY(1) = .Ys * 1.5
                    End With
                End If

                colEnts.Add(New LineCI)
                LineCI = colEnts(colEnts.Count)
                With LineCI
                    .Xs = dblXs1
                    .Ys = dblPulleyOD / 2R
                    .Xe = dblXe1
                    .Ye = dblDiam
                    If i = 0 Then
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "Vee1X"
                        .DimX(0) = .Ye * 2
                        .DimY(0) = (.Xe + .Xs) / 2R
                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        .DimensionName(1) = "Vee1Y"
                        .DimX(1) = (.Ys + .Ye) / 2R
                        .DimY(1) = .Xs * 4
                    Else
                        ' Later grooves are tied to entity 2 with Equal and Parallel relations
                        ' instead of carrying their own named dimensions.
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                        .DimensionPartner(0) = 2
                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.Parallel
                        .DimensionPartner(1) = 2
                    End If
                End With

                colEnts.Add(New LineCI)
                LineCI = colEnts(colEnts.Count)
                With LineCI
                    .Xs = dblXe1
                    .Ys = dblDiam
                    .Xe = dblXe3
                    .Ye = dblPulleyOD / 2R
                    If i = 0 Then
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "Vee2X"
                        .DimX(0) = .Ye * 2
                        .DimY(0) = (.Xe + .Xs) / 2R

                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        .DimensionName(1) = "Vee2Y"
                        .DimX(1) = (.Ys + .Ye) / 2R
                        .DimY(1) = .Xs * 4
                    Else
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                        .DimensionPartner(0) = 2
                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.Parallel
                        .DimensionPartner(1) = 2
                    End If
                End With
            Next

            ' Rim from the last groove's end to the −dblMidPlane face. Its partner index, 2n + 1,
            ' grows with the groove count, matching the two lines each groove adds.
            colEnts.Add(New LineCI)
            LineCI = colEnts(colEnts.Count)
            With LineCI
                .Xs = dblXe3
                .Ys = dblPulleyOD / 2R
                .Xe = -dblMidPlane
                .Ye = dblPulleyOD / 2R
                .Restraint(0) = EntitiesCI.Restraints.Horizontal
                .DimensionPartner(0) = CShort(intNumberOfGrooves * 2 + 1)
                .DimensionOrient(1) = EntitiesCI.DimensionOrient.Equal
                .DimensionPartner(1) = CShort(intNumberOfGrooves * 2 + 1)
            End With


            colEnts.Add(New LineCI)
            LineCI = colEnts(colEnts.Count)
            With LineCI
                .Xs = -dblMidPlane
                .Ys = dblPulleyOD / 2R
                .Xe = -dblMidPlane
                .Ye = 0R
                .Restraint(0) = EntitiesCI.Restraints.Vertical
            End With

            colEnts.Add(New LineCI)
            LineCI = colEnts(colEnts.Count)
            With LineCI
                .Xs = -dblMidPlane
                .Ys = 0R
                .Xe = dblMidPlane
                .Ye = 0R
                .Restraint(0) = EntitiesCI.Restraints.Horizontal
                .Restraint(1) = EntitiesCI.Restraints.Fixed
            End With

            Return colEnts
        End Get

        Set(ByVal Value As Collection)
            m_colRevolveEntities = Value
        End Set
    End Property
    ''' <summary>
    ''' Builds the same straight-flank Poly-V profile as colRevolvePolyBelt, entity for entity,
    ''' including the dimension names and the Equal/Parallel ties to entity 2. Each groove runs from
    ''' dblMidPlane − Wpulley − Epulley·i down to an apex half a step on and back up a full step on.
    ''' </summary>
    <Browsable(False)> _
    Public Property colRevolveDIN7867() As Collection
        Get
            'dblMidPlane is used for the location of the datum line
            '***Sketch Objects for the Pulley*************************************************************
            Dim LineCI As New LineCI
            Dim Arc As New ArcByCSECI
            Dim colEnts As New Collection
            Dim i As Short
            Dim dblDist As Double
            Dim dblXs1 As Double
            Dim dblXe1 As Double
            Dim dblXe3 As Double
            Dim dblDiam As Single

            dblDiam = dblPulleyOD / 2R - Dpulley

            If Not m_colRevolveEntities Is Nothing Then
                For i = 0 To m_colRevolveEntities.Count
                    m_colRevolveEntities.Remove(0)
                Next
            End If

            '              R1
            '-----------------
            '                   *
            '                   R2(L1)
            '                   R3

            Dim dblWpulley As Double = Wpulley

            For i = 0 To intNumberOfGrooves - 1
                dblDist = Epulley * i

                ' Same three X stations per groove as colRevolvePolyBelt: rim start, apex half a
                ' step on, rim end a full step on. For a K section with 4 grooves, groove 0 gives
                ' 0.21024, 0.14016 and 0.07008 Inch.
                dblXs1 = dblMidPlane - dblDist - dblWpulley

                dblXe1 = dblMidPlane - dblDist - dblWpulley - Epulley / 2R

                dblXe3 = dblMidPlane - dblDist - dblWpulley - Epulley

                If i = 0 Then
                    colEnts.Add(New LineCI)
                    LineCI = colEnts(colEnts.Count)
                    With LineCI
                        .Xs = dblMidPlane
                        .Ys = 0R
                        .Xe = dblMidPlane
                        .Ye = dblPulleyOD / 2R
                        .Restraint(0) = EntitiesCI.Restraints.Vertical
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                        .DimensionPartner(0) = 0
                        .DimensionName(0) = "VeeSide1"
                        .DimX(0) = .Ye / 2
                        .DimY(0) = .Xs * 2
                    End With
                    colEnts.Add(New LineCI)
                    LineCI = colEnts(colEnts.Count)
                    With LineCI
                        .Xs = dblMidPlane
                        .Ys = dblPulleyOD / 2R
                        .Xe = dblXs1
                        .Ye = dblPulleyOD / 2R
                        .Restraint(0) = EntitiesCI.Restraints.Horizontal
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
                        .DimensionPartner(0) = -1
                        .DimensionName(0) = "VeeOutsideDiameter"
                        .DimX(0) = .Ye * 6
                        .DimY(0) = .Xs / 2
                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(1) = "VeeODLineLength"
                        .DimX(1) = .Xs * 2
                        .DimY(1) = .Ys * 1.5
                    End With
                End If

                colEnts.Add(New LineCI)
                LineCI = colEnts(colEnts.Count)
                With LineCI
                    .Xs = dblXs1
                    .Ys = dblPulleyOD / 2R
                    .Xe = dblXe1
                    .Ye = dblDiam
                    If i = 0 Then
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "Vee1X"
                        .DimX(0) = .Ye * 2
                        .DimY(0) = (.Xe + .Xs) / 2R
                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        .DimensionName(1) = "Vee1Y"
                        .DimX(1) = (.Ys + .Ye) / 2R
                        .DimY(1) = .Xs * 4
                    Else
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                        .DimensionPartner(0) = 2
                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.Parallel
                        .DimensionPartner(1) = 2
                    End If
                End With

                colEnts.Add(New LineCI)
                LineCI = colEnts(colEnts.Count)
                With LineCI
                    .Xs = dblXe1
                    .Ys = dblDiam
                    .Xe = dblXe3
                    .Ye = dblPulleyOD / 2R
                    If i = 0 Then
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                        .DimensionName(0) = "Vee2X"
                        .DimX(0) = .Ye * 2
                        .DimY(0) = (.Xe + .Xs) / 2R

                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                        .DimensionName(1) = "Vee2Y"
                        .DimX(1) = (.Ys + .Ye) / 2R
                        .DimY(1) = .Xs * 4
                    Else
                        .DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                        .DimensionPartner(0) = 2
                        .DimensionOrient(1) = EntitiesCI.DimensionOrient.Parallel
                        .DimensionPartner(1) = 2
                    End If
                End With
            Next

            ' Final rim from the last groove's end to the −dblMidPlane face, with the same 2n + 1
            ' partner index as in colRevolvePolyBelt.
            colEnts.Add(New LineCI)
            LineCI = colEnts(colEnts.Count)
            With LineCI
                .Xs = dblXe3
                .Ys = dblPulleyOD / 2R
                .Xe = -dblMidPlane
                .Ye = dblPulleyOD / 2R
                .Restraint(0) = EntitiesCI.Restraints.Horizontal
                .DimensionPartner(0) = CShort(intNumberOfGrooves * 2 + 1)
                .DimensionOrient(1) = EntitiesCI.DimensionOrient.Equal
                .DimensionPartner(1) = CShort(intNumberOfGrooves * 2 + 1)
            End With

            colEnts.Add(New LineCI)
            LineCI = colEnts(colEnts.Count)
            With LineCI
                .Xs = -dblMidPlane
                .Ys = dblPulleyOD / 2R
                .Xe = -dblMidPlane
                .Ye = 0R
                .Restraint(0) = EntitiesCI.Restraints.Vertical
            End With

            colEnts.Add(New LineCI)
            LineCI = colEnts(colEnts.Count)
            With LineCI
                .Xs = -dblMidPlane
                .Ys = 0R
                .Xe = dblMidPlane
                .Ye = 0R
                .Restraint(0) = EntitiesCI.Restraints.Horizontal
                .Restraint(1) = EntitiesCI.Restraints.Fixed
            End With

            Return colEnts
        End Get

        Set(ByVal Value As Collection)
            m_colRevolveEntities = Value
        End Set
    End Property
#End Region

End Class 'BeltPulley
