' Holds the shared state and tolerance lookups for spline components: a MustInherit base under
' Mating that stores tooth geometry, fit, standard and patterning settings, shows some of them in
' a property grid as formatted text and exposes the rest as raw numbers, and leaves the form
' diameter to derived classes. Most members are lookup functions that turn a pitch, diameter,
' tooth count, pressure angle and tolerance class into a tolerance or allowance. The inch tables
' are scaled by Inch and the module tables by 1/1000. Of the lookups, only CheckForModifiedDiDFE,
' through intFit, and GetLeadVariationModule, through the face width, read instance state, so
' those fields must be set before either is called. The point arrays sngX, sngY and sngZ are
' handed out and taken in by reference.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Win32.Registry
Imports GearTrax.OrderedPropertyGrid
Imports System.ComponentModel
Imports System.Drawing.Design

''' <summary>
''' Serializable marks every field not tagged NonSerialized for saving with the object. The
''' PropertySorter converter orders grid entries by their PropertyOrder attributes, and
''' DefaultProperty names the entry the grid selects first.
''' </summary>
<Serializable(), TypeConverter(GetType(PropertySorter)), DefaultProperty("Spline_Standard")> _
Public MustInherit Class SplineInherit
    Inherits Mating

#Region "Private Members"


    Public Enum Pitches
        Diametral
        Modules
        NonStandard
    End Enum

    ''' <summary>
    ''' The first three members take the implicit values 0, 1 and 2, which are the fit codes
    ''' CheckForModifiedDiDFE tests through intFit. The SAE members start at 10, then 11 and 12, so
    ''' they never overlap those codes and match none of the 30-degree fit branches there.
    ''' </summary>
    Public Enum RootAndFit
        Fillet_Root_Side_Fit
        Flat_Root_Side_Fit
        Flat_Root_Major_Diameter_Fit

        ' SAE 
        SAE_Permanent = 10
        SAE_To_Slide_No_Load
        SAE_To_Slide_Under_Load
    End Enum

    ''' <summary>
    ''' Fit names used by the ANSI tolerance tables, in the order of the first three RootAndFit
    ''' values (fillet root side, flat root side, major diameter), so they compare with intFit.
    ''' </summary>
    Public Enum Fits
        Minor
        Major
        Close_At_Major
    End Enum

    Public Enum TeethToPattern
        All
        First_10
        None
    End Enum
    ''' <summary>
    ''' The first member, ANSI_Diametral_B92_1_1996 with value 0, is what m_strStandard holds on a
    ''' new instance.
    ''' </summary>
    Public Enum InternationalStandard
        ANSI_Diametral_B92_1_1996
        ANSI_Module_B92_2M_1980_R1989
        DIN_5480
        DIN_5482
        JIS_B_1603
        ISO_4156_1_2021
        SAE
    End Enum
    Protected m_TeethToPattern As TeethToPattern = TeethToPattern.All

    ''' <summary>
    ''' Starting geometry for a new instance is diametral pitch 16, stub pitch 32, 16 teeth, a
    ''' 30-degree pressure angle, face width 2, addendum coefficient 0.5 and fillet coefficient
    ''' 0.25. The numeric fields without an initializer start at 0 until a derived class or the grid
    ''' fills them.
    ''' </summary>
    Protected m_dblDiametralPitch As Double = 16
    Protected m_dblStubPitch As Double = 32
    Protected m_dblFaceWidth As Double = 2
    Protected m_dblAddendumCoef As Double = 0.5
    Protected m_dblFilletCoef As Double = 0.25
    Protected m_dblAddModCoef As Double = 0
    Protected m_dblPressureAngle As Double = 30
    Protected m_dblPinDiameter As Double
    Protected m_dblPinMeasurementMin As Double
    Protected m_dblPinMeasurementMax As Double
    Protected m_dblToothThicknessModificationModule As Double
    Protected m_dblBasicToothThickness As Double
    Protected m_intNumberofTeeth As Integer = 16

    ''' <summary>
    ''' Backs Teeth_To_Pattern, where the enum is kept as its integer rendered as text, so a saved
    ''' object carries "1" for First_10.
    ''' </summary>
    Protected m_strTeethToPattern As String


    Protected m_dblBacklash As Double  ' Smallest amount teeth are to be apart. Applies laterally along face width
    ' or tangentially on pitch circumference.

    Protected m_dblOverUnderPinsHold As Double

    ''' <summary>
    ''' Holds an InternationalStandard member and starts at the ANSI diametral one.
    ''' </summary>
    Protected m_strStandard As InternationalStandard = InternationalStandard.ANSI_Diametral_B92_1_1996
    Protected m_intStandard As Short ' system of measurement
    ''' <summary>
    ''' Both fit fields start at code 0, the fillet root side fit in RootAndFit's numbering.
    ''' m_intFit is the one intFit returns and CheckForModifiedDiDFE branches on.
    ''' </summary>
    Protected m_strFit As String = CStr(0)
    Protected m_intFit As Short = 0 'type of fit

    ''' <summary>
    ''' Each instance creates its own Bushing, and because the field is not marked NonSerialized it
    ''' is part of what gets serialized with the spline.
    ''' </summary>
    Protected Bushing As Bushing = New Bushing

#End Region

    ''' <summary>
    ''' Has two slots, indexes 0 and 1, reached through the indexed dblInvoluteTrochoidRadius
    ''' property. Any other index throws IndexOutOfRangeException.
    ''' </summary>
    Protected m_dblInvoluteTrochoidRadius(1) As Double
    ''' <summary>
    ''' Has the same two slots as the trochoid radii but is excluded from serialization, so its
    ''' contents are not carried in saved data.
    ''' </summary>
    <NonSerialized()> Protected m_dblDB(1) As Double


    ''' <summary>
    ''' Single-element starting arrays. The sngX, sngY and sngZ properties return and replace these
    ''' arrays by reference, so a caller that edits a returned array changes this object, and the
    ''' setters keep the caller's own array rather than a copy.
    ''' </summary>
    Protected m_sngX(0) As Single
    Protected m_sngY(0) As Single
    Protected m_sngZ(0) As Single
    ''' <summary>
    ''' Is never created in this class, so it stays Nothing until something assigns it, and it is
    ''' excluded from serialization.
    ''' </summary>
    <NonSerialized()> Public m_colAuxiliarySketch As Collection
#Region "Public Functions"

    ''' <summary>
    ''' Field initializers run after MyBase.New, so every default declared above is in place once
    ''' construction returns.
    ''' </summary>
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' The getter turns the stored text back into a number with CInt. The setter assigns
    ''' CInt(Value) to a String field, which Option Strict Off converts to digit text, so a round
    ''' trip of First_10 goes 1, then "1", then 1. The leading letters on Category values sort the
    ''' categories, which the grid lists alphabetically.
    ''' </summary>
    <Category("b Part Modeling"), Description("Sets the number of teeth to pattern when creating the model in CAD.  The default is the number of teeth.  Set this to a lower number to speed up the model creation if the number of teeth in the component is large.")> _
Public Property Teeth_To_Pattern() As TeethToPattern
        Get
            Return CInt(m_strTeethToPattern)
        End Get
        Set(ByVal Value As TeethToPattern)
            m_strTeethToPattern = CInt(Value)
        End Set
    End Property


    ''' <summary>
    ''' Shows the width as text formatted with strDecimals and LengthUnits. Writes are parsed by
    ''' Default1.ExtractLinearValue, and only a parse flagged valid replaces m_dblFaceWidth, so
    ''' unparseable text leaves the old width in place without raising an error. dblFaceWidth reads
    ''' and writes the same field as a plain number.
    ''' </summary>
    <Category("e Spline Geometry Data"), PropertyOrder(422), Description("Face Width is the length of the tooth parallel to the shaft.")> _
    Public Property Face_Width() As String
        Get
            Return Format(m_dblFaceWidth, strDecimals + LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblTemp As Double
            Dim blnValid As Boolean

            Call Default1.ExtractLinearValue(Value, dblTemp, 4, LengthUnits, blnValid)

            If blnValid Then
                m_dblFaceWidth = dblTemp
            End If
        End Set
    End Property

    ''' <summary>
    ''' Constant 1 for every spline built on this class, and it is hidden from the grid.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property dblHelicalFactor() As Double
        Get
            Return 1
        End Get
    End Property


    ''' <summary>
    ''' Each derived spline type must supply its own form diameter. Browsable(False) keeps it off
    ''' the grid.
    ''' </summary>
    <Browsable(False)> _
    Public MustOverride ReadOnly Property dblFormDiameter() As Double
    <Browsable(False)> _
    Public Property sngX() As Single()
        Get
            Return m_sngX
        End Get
        Set(ByVal Value As Single())
            m_sngX = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Property sngY() As Single()
        Get
            Return m_sngY
        End Get
        Set(ByVal Value As Single())
            m_sngY = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Property sngZ() As Single()
        Get
            Return m_sngZ
        End Get
        Set(ByVal Value As Single())
            m_sngZ = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Property dblInvoluteTrochoidRadius(index As Integer) As Double
        Get
            Return m_dblInvoluteTrochoidRadius(index)
        End Get

        Set(ByVal value As Double)
            m_dblInvoluteTrochoidRadius(index) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the diametral pitch field itself, with no conversion applied.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property dblNormalPitch() As Double
        Get
            Return m_dblDiametralPitch
        End Get
    End Property

    <Browsable(False)> _
    Public Property dblFaceWidth() As Double
        Get
            Return m_dblFaceWidth
        End Get
        Set(ByVal Value As Double)
            m_dblFaceWidth = Value
        End Set
    End Property


    ' not in prop grid, but set with mating members
    <Browsable(False)> _
    Public Property dblBacklash() As Double
        Get
            Return m_dblBacklash
        End Get
        Set(ByVal Value As Double)
            m_dblBacklash = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only view of m_intFit, whose codes follow RootAndFit's numbering, with 0 to 2 for the
    ''' first three members and 10 to 12 for SAE.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property intFit() As Short
        Get
            Return m_intFit
        End Get
    End Property

    ' Lead variation by tolerance class, from the face width.
    Public ReadOnly Property GetLeadVariationModule(ByVal my_Class As Integer) As Double
        Get
            Dim dblF As Single

            ' Face width times 25.4 divided by Inch feeds the formulas. If that comes to 25, class
            ' 6 gives 1.25 × √25 + 6.3 = 12.55 and class 7 gives 2 × 5 + 10 = 20.
            dblF = (Me.dblFaceWidth * 25.4) / Inch  ' to get to mm for formula
            ' Only classes 4 to 7 have a formula. Any other class falls out of the Select, and the
            ' Get returns the Double default 0.
            Select Case my_Class
                Case 4
                    Return (0.8 * Sqrt(dblF) + 4)
                Case 5
                    Return (1.0 * Sqrt(dblF) + 5)
                Case 6
                    Return (1.25 * Sqrt(dblF) + 6.3)
                Case 7
                    Return (2.0 * Sqrt(dblF) + 10)
            End Select

        End Get
    End Property


#End Region

    Protected Sub SetAllMateDPs()

    End Sub


    Protected Sub SetAllMatePressureAngles()

    End Sub

    ' Inch values for Internal Major Diameter Fit Minor Diameter Tolerance as per Table 5.2.2.2 (ANSI/ASME B92.1-1996).
    Protected Function GetInternalMajorDiaFitMinorDiaTol(ByVal Pitch As Double) As Double
        Dim a As Double  'tolerance class to be achieved for the minor diameters

        ' Exact-match lookup on pitch: 3, 4 and 5 each get their own inch value, and every other
        ' pitch gets 0.005, including fractional ones such as 2.5 and anything above 5. The result
        ' is then scaled by Inch, so pitch 4 yields 0.01 × Inch.
        Select Case Pitch
            Case Is = 3
                a = 0.015  'Inch Values
            Case Is = 4
                a = 0.01
            Case Is = 5
                a = 0.008
            Case Else
                a = 0.005
        End Select

        Return a * Inch

    End Function

    Protected Function GetInternalMajorDiaFitMajorDiaTol(ByVal Pitch As Double, ByVal PitchDia As Double) As Double
        Dim dblB As Double  'tolerance class to be achieved for the major diameters

        ' Only the eight listed pitches get a value, and it grows with pitch diameter: pitch 8
        ' with a pitch diameter of 2 gives 0.001 + 0.0003 × 2 = 0.0016 before the Inch scaling.
        ' Any unlisted pitch returns 0.
        Select Case Pitch
            Case Is = 3, 4, 5, 6, 8, 10, 12, 16
                dblB = 0.001 + 0.0003 * PitchDia

            Case Else
                dblB = 0

        End Select

        Return dblB * Inch

    End Function
    Protected Function GetExternalMajorDiaFitMajorDiaTol(ByVal Pitch As Double, ByVal PitchDia As Double) As Double
        Dim dblB As Double  'tolerance class to be achieved for the major diameters

        ' Same pitch list and zero default as the internal major diameter version but a smaller
        ' formula, so pitch 8 at pitch diameter 2 gives 0.0003 + 0.0002 × 2 = 0.0007 before the
        ' Inch scaling.
        Select Case Pitch
            Case Is = 3, 4, 5, 6, 8, 10, 12, 16
                dblB = 0.0003 + 0.0002 * PitchDia

            Case Else
                dblB = 0

        End Select

        Return dblB * Inch

    End Function


    Protected Function GetInternalFlatRSFitMinorDiaTol(ByVal Pitch As Double) As Double
        Dim a As Double
        ' Like the major diameter fit minor tolerance but with an extra 2.5 row worth 0.02. Every
        ' pitch not listed, including 6 and finer, falls to 0.005 and is then scaled by Inch.
        Select Case Pitch
            Case Is = 2.5
                a = 0.02  'Inch Values
            Case Is = 3
                a = 0.015
            Case Is = 4
                a = 0.01
            Case Is = 5
                a = 0.008

            Case Else
                a = 0.005
        End Select

        Return a * Inch

    End Function

    Protected Function GetExternalFlatRSFitMajorDiaTol(ByVal Pitch As Double) As Double
        Dim dblB As Double
        ' Twelve pitches from 2.5 to 32 each have a value that shrinks as pitch rises. Any other
        ' pitch leaves dblB at 0, so the function returns 0 rather than a nearest-row value.
        Select Case Pitch
            Case Is = 2.5
                dblB = 0.105
            Case Is = 3
                dblB = 0.087
            Case Is = 4
                dblB = 0.065
            Case Is = 5
                dblB = 0.053
            Case Is = 6
                dblB = 0.043
            Case Is = 8
                dblB = 0.035
            Case Is = 10
                dblB = 0.03
            Case Is = 12
                dblB = 0.027
            Case Is = 16
                dblB = 0.022
            Case Is = 20
                dblB = 0.02
            Case Is = 24
                dblB = 0.018
            Case Is = 32
                dblB = 0.014

        End Select

        Return dblB * Inch

    End Function

    Protected Function GetFilletRSFitTol(ByVal Pitch As Double) As Double
        Dim a As Double

        ' Has no Case Else, so any pitch outside the listed set, such as 64 or a nonstandard 7,
        ' leaves a at 0 and returns 0. Pitch 12 gives 0.005 × Inch.
        Select Case Pitch
            Case Is = 2.5
                a = 0.02  'Inch Values
            Case Is = 3
                a = 0.015
            Case Is = 4
                a = 0.01
            Case Is = 5
                a = 0.008
            Case Is = 6, 8, 10, 12, 16, 20, 24
                a = 0.005
            Case Is = 32, 40, 48
                a = 0.003
        End Select

        Return a * Inch
    End Function


    Protected Function GetFilletRSFitTol45Degree(ByVal Pitch As Double) As Double
        Dim b As Double

        ' Covers only the finer pitches from 10 to 128. Coarser or unlisted pitches, such as 8,
        ' leave b at 0 and return 0.
        Select Case Pitch
            Case Is = 10, 12, 16, 20, 24
                b = 0.005
            Case Is = 32, 40, 48
                b = 0.003
            Case Is = 64, 80, 128
                b = 0.002

        End Select

        Return b * Inch
    End Function


    Protected Function CheckForModifiedDiDFE(ByVal PA As Double, ByVal DP As Double, ByVal Teeth As Integer) As Boolean

        Dim blnFix As Boolean = False

        ' Returns True when the tooth count is at or below the limit for the pressure angle and
        ' pitch, and at 30 degrees only, also for the fit from intFit. For example, PA 30, fit 1
        ' and DP 8 give True for 17 teeth and False for 18. Angle and pitch are matched by exact
        ' equality, so 29.999 degrees or a pitch of 7 matches no row and returns False.
        Select Case PA
            Case Is = 30
                ' Only fit codes 0, 1 and 2 have rows, and SAE codes 10 to 12 match none of them,
                ' which leaves the result False.
                Select Case intFit
                    Case Is = 0  'Internal Fillet Root Side Fit
                        Select Case DP
                            Case Is = 2.5 : If Teeth <= 9 Then blnFix = True ' 30 - 9, 37.5 - 4
                            Case Is = 3 : If Teeth <= 9 Then blnFix = True     ' 30 - 9, 37.5 - 5
                            Case Is = 4 : If Teeth <= 9 Then blnFix = True     ' 30 - 9, 37.5 - 5
                            Case Is = 5 : If Teeth <= 9 Then blnFix = True     ' 30 - 9, 37.5 - 6
                            Case Is = 6 : If Teeth <= 9 Then blnFix = True     ' 30 -  9 37.5 - 6
                            Case Is = 8 : If Teeth <= 9 Then blnFix = True     ' 30 -  9 37.5 - 6
                            Case Is = 10 : If Teeth <= 10 Then blnFix = True   ' 30 - 10, 37.5 - 8
                            Case Is = 12 : If Teeth <= 10 Then blnFix = True   ' 30 - 10, 37.5 - 8
                            Case Is = 16 : If Teeth <= 10 Then blnFix = True
                            Case Is = 20 : If Teeth <= 11 Then blnFix = True
                            Case Is = 24 : If Teeth <= 12 Then blnFix = True
                            Case Is = 32 : If Teeth <= 13 Then blnFix = True ' 30 - 13, 37.5 - 12
                            Case Is = 40 : If Teeth <= 16 Then blnFix = True ' 30 - 16, 37.5 - 15
                            Case Is = 48 : If Teeth <= 19 Then blnFix = True
                            Case Else
                        End Select

                    Case Is = 1  'Internal Flat Root Side Fit
                        Select Case DP
                            Case Is = 2.5
                                If Teeth <= 22 Then blnFix = True  ' 30 - 22, 37.5 - 4
                            Case Is = 3
                                If Teeth <= 21 Then blnFix = True     ' 30 - 21, 37.5 - 5
                            Case Is = 4
                                If Teeth <= 20 Then blnFix = True     ' 30 - 20, 37.5 - 5
                            Case Is = 5
                                If Teeth <= 19 Then blnFix = True    ' 30 - 19, 37.5 - 6
                            Case Is = 6
                                If Teeth <= 18 Then blnFix = True    ' 30 - 18    ' 37.5 - 6
                            Case Is = 8
                                If Teeth <= 17 Then blnFix = True     ' 30 - 17, 37.5 - 6
                            Case Is = 10
                                If Teeth <= 17 Then blnFix = True     ' 30 - 17, 37.5 - 6
                            Case Is = 12
                                If Teeth <= 17 Then blnFix = True    ' 30 - 17, 37.5 - 6
                            Case Is = 16
                                If Teeth <= 18 Then blnFix = True
                            Case Is = 20
                                If Teeth <= 18 Then blnFix = True ' 30 - 18, 37.5 - 7
                            Case Is = 24
                                If Teeth <= 19 Then blnFix = True
                            Case Is = 32
                                If Teeth <= 20 Then blnFix = True    ' 30 - 20, 37.5 - 8
                            Case Else
                        End Select

                    ' This fit has no row for pitch 2.5 or for pitches finer than 16, so those
                    ' return False.
                    Case Is = 2  'Internal Flat Root Major Diameter Fit
                        Select Case DP
                            Case Is = 3
                                If Teeth <= 21 Then blnFix = True     ' 30 - 21, 37.5 - 5
                            Case Is = 4
                                If Teeth <= 20 Then blnFix = True     ' 30 - 20, 37.5 - 5
                            Case Is = 5
                                If Teeth <= 19 Then blnFix = True    ' 30 - 19, 37.5 - 6
                            Case Is = 6
                                If Teeth <= 18 Then blnFix = True    ' 30 - 18, 37.5 - 6
                            Case Is = 8
                                If Teeth <= 17 Then blnFix = True     ' 30 - 17, 37.5 - 6
                            Case Is = 10
                                If Teeth <= 17 Then blnFix = True     ' 30 - 17, 37.5 - 6
                            Case Is = 12
                                If Teeth <= 17 Then blnFix = True    ' 30 - 17, 37.5 - 6
                            Case Is = 16
                                If Teeth <= 18 Then blnFix = True
                            Case Else
                        End Select

                End Select
            ' At 37.5 degrees the fit is not consulted, and the limit depends on pitch alone, 6 to
            ' 8 teeth.
            Case Is = 37.5
                Select Case DP
                    Case Is = 2.5 : If Teeth <= 6 Then blnFix = True
                    Case Is = 3 : If Teeth <= 6 Then blnFix = True
                    Case Is = 4 : If Teeth <= 6 Then blnFix = True
                    Case Is = 5 : If Teeth <= 6 Then blnFix = True
                    Case Is = 6 : If Teeth <= 6 Then blnFix = True
                    Case Is = 8 : If Teeth <= 6 Then blnFix = True
                    Case Is = 10 : If Teeth <= 6 Then blnFix = True
                    Case Is = 12 : If Teeth <= 6 Then blnFix = True
                    Case Is = 16 : If Teeth <= 6 Then blnFix = True
                    Case Is = 20 : If Teeth <= 6 Then blnFix = True
                    Case Is = 24 : If Teeth <= 7 Then blnFix = True
                    Case Is = 32 : If Teeth <= 7 Then blnFix = True
                    Case Is = 40 : If Teeth <= 8 Then blnFix = True
                    Case Is = 48 : If Teeth <= 8 Then blnFix = True
                    Case Else
                End Select
            ' 45 degrees, and any angle other than 30 or 37.5, always returns False.
            Case Is = 45
                'do nothing
                blnFix = False

            Case Else
        End Select


        CheckForModifiedDiDFE = blnFix

    End Function


    Protected Function GetToothThicknessReductionModule(ByVal d As Double, iClass As Integer) As Double
        Dim dblT As Double

        ' Bands are upper bounds checked in order, so d = 25 lands in the <= 30 row. Class 5 there
        ' gives 40, returned as 40 / 1000 = 0.04. A d above 1000 matches no row and returns 0, as
        ' do class 7 and any class outside 4 to 6.
        Select Case iClass
            Case 4
                ' The first band is d <= 3, so d = 3 exactly falls in the first row.
                ' GetDiameterReductionModule uses the same <= 3 band.
                Select Case d
                    Case Is <= 3 : dblT = 20
                    Case Is <= 6 : dblT = 30
                    Case Is <= 10 : dblT = 40
                    Case Is <= 18 : dblT = 50
                    Case Is <= 30 : dblT = 65
                    Case Is <= 50 : dblT = 80
                    Case Is <= 80 : dblT = 100
                    Case Is <= 120 : dblT = 120
                    Case Is <= 180 : dblT = 145
                    Case Is <= 250 : dblT = 170
                    Case Is <= 315 : dblT = 190
                    Case Is <= 400 : dblT = 210
                    Case Is <= 500 : dblT = 230
                    Case Is <= 630 : dblT = 260
                    Case Is <= 800 : dblT = 290
                    Case Is <= 1000 : dblT = 320
                End Select

            Case 5
                Select Case d
                    Case Is <= 3 : dblT = 14
                    Case Is <= 6 : dblT = 20
                    Case Is <= 10 : dblT = 25
                    Case Is <= 18 : dblT = 32
                    Case Is <= 30 : dblT = 40
                    Case Is <= 50 : dblT = 50
                    Case Is <= 80 : dblT = 60
                    Case Is <= 120 : dblT = 72
                    Case Is <= 180 : dblT = 85
                    Case Is <= 250 : dblT = 100
                    Case Is <= 315 : dblT = 110
                    Case Is <= 400 : dblT = 125
                    Case Is <= 500 : dblT = 135
                    Case Is <= 630 : dblT = 145
                    Case Is <= 800 : dblT = 160
                    Case Is <= 1000 : dblT = 170
                End Select

            Case 6
                Select Case d
                    Case Is <= 3 : dblT = 6
                    Case Is <= 6 : dblT = 10
                    Case Is <= 10 : dblT = 13
                    Case Is <= 18 : dblT = 16
                    Case Is <= 30 : dblT = 20
                    Case Is <= 50 : dblT = 25
                    Case Is <= 80 : dblT = 30
                    Case Is <= 120 : dblT = 36
                    Case Is <= 180 : dblT = 43
                    Case Is <= 250 : dblT = 50
                    Case Is <= 315 : dblT = 56
                    Case Is <= 400 : dblT = 62
                    Case Is <= 500 : dblT = 68
                    Case Is <= 630 : dblT = 76
                    Case Is <= 800 : dblT = 80
                    Case Is <= 1000 : dblT = 86
                End Select

            Case 7
                dblT = 0

            Case Else
                dblT = 0

        End Select

        Return dblT / 1000
    End Function

    Protected Function GetReductionOfMajorAndMinorDiametersModule(ByVal d As Double, iClass As Integer, ByVal PA As Double) As Double

        Dim Sbsc As Double
        Dim dblH As Double

        Sbsc = GetToothThicknessReductionModule(d, iClass)
        ' Divides the thickness reduction by the tangent of the pressure angle, converted from
        ' degrees. Class 5, d = 25 and PA = 30 give 0.04 / 0.5774 ≈ 0.0693. A pressure angle of 0
        ' makes the divisor 0, so the result is infinite, or NaN when the reduction is also 0.
        dblH = Sbsc / Tan(PA * (PI / 180))

        Return dblH

    End Function

    Protected Function GetTolerancebyToothThicknessModule(ByVal Sbsc As Double) As Double
        ' Cube root plus a linear term: Sbsc = 27 gives 0.45 × 3 + 0.027 = 1.377. Zero gives 0,
        ' and a negative value gives NaN because a fractional power of a negative Double is
        ' undefined.
        Return 0.45 * Sbsc ^ (1 / 3) + 0.001 * Sbsc
    End Function

    Protected Function GetMachineAllowance(ByVal intClass As Integer, ByVal Pitch As Double, ByVal N As Integer, ByVal PA As Double) As Double
        Dim q As Double

        ' Each band's bound sits just above a whole pitch, so a pitch of exactly 3 stays in the
        ' first band and 4 falls in the second. The < 20.1 and < 48.1 bands share one formula.
        ' Pitches from 128.1 up return 0 at once, before the class is looked at.
        Select Case Pitch
            Case Is < 3.1 : q = 0.000018 * N + 0.0014
            Case Is < 5.1 : q = 0.000015 * N + 0.0013
            Case Is < 8.1 : q = 0.000015 * N + 0.0011
            Case Is < 12.1 : q = 0.00001 * N + 0.0011
            Case Is < 20.1 : q = 0.000007 * N + 0.0011
            Case Is < 48.1 : q = 0.000007 * N + 0.0011
            Case Is < 80.1 : q = 0.000006 * N + 0.0009
            Case Is < 128.1 : q = 0.000005 * N + 0.0009
            Case Else : Return 0
        End Select

        ' Class 5 is the base, class 4 scales by 0.71, class 6 by 1.4 and class 7 by 2, and then
        ' Inch applies. Pitch 16, 20 teeth and class 6 give q = 0.000007 × 20 + 0.0011 = 0.00124,
        ' times 1.4 = 0.001736 before Inch. Any other class returns 0.
        Select Case intClass
            Case Is = 4 : Return q * 0.71 * Inch
            Case Is = 5 : Return q * Inch
            Case Is = 6 : Return q * 1.4 * Inch
            Case Is = 7 : Return q * 2 * Inch
            Case Else : Return 0
        End Select
    End Function

    Protected Function GetVariationAllowance(ByVal intClass As Integer, ByVal Pitch As Double, ByVal N As Integer, ByVal PA As Double) As Double
        Dim q As Double

        ' Same band bounds and class multipliers as GetMachineAllowance but with larger
        ' coefficients. A pitch of 128.1 or more sets q to 0 here instead of returning early, and
        ' it still passes through the class step.
        Select Case Pitch
            Case Is < 3.1 : q = 0.000035 * N + 0.002
            Case Is < 5.1 : q = 0.000023 * N + 0.0018
            Case Is < 8.1 : q = 0.00002 * N + 0.0015
            Case Is < 12.1 : q = 0.000017 * N + 0.0014
            Case Is < 20.1 : q = 0.000012 * N + 0.0013
            Case Is < 48.1 : q = 0.000012 * N + 0.0011
            Case Is < 80.1 : q = 0.00001 * N + 0.001
            Case Is < 128.1 : q = 0.000008 * N + 0.0009
            Case Else : q = 0
        End Select

        Select Case intClass
            Case Is = 4 : q = q * 0.71 * Inch
            Case Is = 5 : q = q * Inch
            Case Is = 6 : q = q * 1.4 * Inch
            Case Is = 7 : q = q * 2 * Inch
            Case Else : q = 0
        End Select
        ' Rounding to five decimals happens after the Inch scaling, so it applies to the returned
        ' units. Pitch 16, 20 teeth and class 5 give q = 0.000012 × 20 + 0.0013 = 0.00154 before
        ' scaling and rounding.
        Return (System.Math.Round(q, 5))
    End Function

    Public Function GetDiameterReductionModule(ByVal d As Double, intClass As Integer, ByVal PA As Double) As Double

        Dim dblF As Double

        '	g) Use All Other Functional Primary Feature data as found in ANSI/ASME: B92.1-1996 Table 5.2.1.2 for Basic Geometry data. Table is based on Class 6 and the smallest tolerance for it’s class as a percentage of the thickness tolerance Values for other classes are based on formulas establish in ANSI/AMSE B92.1-1996 paragraph 5.3. Values are percentages. Values provided are in Inches and need to be  Inch to Metric values for non-integer pitch Diameters (Spacing).
        Select Case intClass
            ' Within each class the entries fall as the pressure angle rises, with the 30-degree
            ' rows the largest and the rows above 37.5 degrees the smallest; class 4 at d <= 3
            ' runs 35, 26, 20.
            Case Is = 4
                Select Case PA
                    ' The 0.0001 margins keep stored angles of 30 and 37.5 that carry small
                    ' floating-point error in their own band. Any angle below 30 also uses the
                    ' 30-degree rows, and anything above 37.5001 uses the last block.
                    Case Is <= 30.0001
                        Select Case d
                            Case Is <= 3 : dblF = 35
                            Case Is <= 6 : dblF = 52
                            Case Is <= 10 : dblF = 69
                            Case Is <= 18 : dblF = 87
                            Case Is <= 30 : dblF = 113
                            Case Is <= 50 : dblF = 139
                            Case Is <= 80 : dblF = 173
                            Case Is <= 120 : dblF = 208
                            Case Is <= 180 : dblF = 251
                            Case Is <= 250 : dblF = 294
                            Case Is <= 315 : dblF = 329
                            Case Is <= 400 : dblF = 364
                            Case Is <= 500 : dblF = 398
                            Case Is <= 630 : dblF = 450
                            Case Is <= 800 : dblF = 502
                            Case Is <= 1000 : dblF = 554

                        End Select

                    Case Is <= 37.5001
                        Select Case d
                            Case Is <= 3 : dblF = 26
                            Case Is <= 6 : dblF = 39
                            Case Is <= 10 : dblF = 52
                            Case Is <= 18 : dblF = 65
                            Case Is <= 30 : dblF = 85
                            Case Is <= 50 : dblF = 104
                            Case Is <= 80 : dblF = 130
                            Case Is <= 120 : dblF = 156
                            Case Is <= 180 : dblF = 189
                            Case Is <= 250 : dblF = 222
                            Case Is <= 315 : dblF = 248
                            Case Is <= 400 : dblF = 274
                            Case Is <= 500 : dblF = 300
                            Case Is <= 630 : dblF = 339
                            Case Is <= 800 : dblF = 378
                            Case Is <= 1000 : dblF = 417
                        End Select
                    ' These rows repeat GetToothThicknessReductionModule's table for the same
                    ' class.
                    Case Else
                        Select Case d
                            Case Is <= 3 : dblF = 20
                            Case Is <= 6 : dblF = 30
                            Case Is <= 10 : dblF = 40
                            Case Is <= 18 : dblF = 50
                            Case Is <= 30 : dblF = 65
                            Case Is <= 50 : dblF = 80
                            Case Is <= 80 : dblF = 100
                            Case Is <= 120 : dblF = 120
                            Case Is <= 180 : dblF = 145
                            Case Is <= 250 : dblF = 170
                            Case Is <= 315 : dblF = 190
                            Case Is <= 400 : dblF = 210
                            Case Is <= 500 : dblF = 230
                            Case Is <= 630 : dblF = 260
                            Case Is <= 800 : dblF = 290
                            Case Is <= 1000 : dblF = 320
                        End Select
                End Select

            Case Is = 5
                Select Case PA
                    Case Is <= 30.0001
                        Select Case d
                            Case Is <= 3 : dblF = 24
                            Case Is <= 6 : dblF = 35
                            Case Is <= 10 : dblF = 43
                            Case Is <= 18 : dblF = 55
                            Case Is <= 30 : dblF = 69
                            Case Is <= 50 : dblF = 87
                            Case Is <= 80 : dblF = 104
                            Case Is <= 120 : dblF = 125
                            Case Is <= 180 : dblF = 147
                            Case Is <= 250 : dblF = 173
                            Case Is <= 315 : dblF = 191
                            Case Is <= 400 : dblF = 217
                            Case Is <= 500 : dblF = 234
                            Case Is <= 630 : dblF = 251
                            Case Is <= 800 : dblF = 277
                            Case Is <= 1000 : dblF = 294
                        End Select

                    Case Is <= 37.5001
                        Select Case d
                            Case Is <= 3 : dblF = 18
                            Case Is <= 6 : dblF = 26
                            Case Is <= 10 : dblF = 33
                            Case Is <= 18 : dblF = 42
                            Case Is <= 30 : dblF = 52
                            Case Is <= 50 : dblF = 65
                            Case Is <= 80 : dblF = 78
                            Case Is <= 120 : dblF = 94
                            Case Is <= 180 : dblF = 111
                            Case Is <= 250 : dblF = 130
                            Case Is <= 315 : dblF = 143
                            Case Is <= 400 : dblF = 163
                            Case Is <= 500 : dblF = 176
                            Case Is <= 630 : dblF = 189
                            Case Is <= 800 : dblF = 209
                            Case Is <= 1000 : dblF = 222
                        End Select
                    Case Else
                        Select Case d
                            Case Is <= 3 : dblF = 14
                            Case Is <= 6 : dblF = 20
                            Case Is <= 10 : dblF = 25
                            Case Is <= 18 : dblF = 32
                            Case Is <= 30 : dblF = 40
                            Case Is <= 50 : dblF = 50
                            Case Is <= 80 : dblF = 60
                            Case Is <= 120 : dblF = 72
                            Case Is <= 180 : dblF = 85
                            Case Is <= 250 : dblF = 100
                            Case Is <= 315 : dblF = 110
                            Case Is <= 400 : dblF = 125
                            Case Is <= 500 : dblF = 135
                            Case Is <= 630 : dblF = 145
                            Case Is <= 800 : dblF = 160
                            Case Is <= 1000 : dblF = 170
                        End Select
                End Select

            Case Is = 6
                Select Case PA
                    Case Is <= 30.0001
                        Select Case d
                            Case Is <= 3 : dblF = 10
                            Case Is <= 6 : dblF = 17
                            Case Is <= 10 : dblF = 23
                            Case Is <= 18 : dblF = 28
                            Case Is <= 30 : dblF = 35
                            Case Is <= 50 : dblF = 43
                            Case Is <= 80 : dblF = 52
                            Case Is <= 120 : dblF = 62
                            Case Is <= 180 : dblF = 74
                            Case Is <= 250 : dblF = 87
                            Case Is <= 315 : dblF = 97
                            Case Is <= 400 : dblF = 107
                            Case Is <= 500 : dblF = 118
                            Case Is <= 630 : dblF = 132
                            Case Is <= 800 : dblF = 139
                            Case Is <= 1000 : dblF = 149
                        End Select

                    Case Is <= 37.5001
                        Select Case d
                            Case Is <= 3 : dblF = 8
                            Case Is <= 6 : dblF = 13
                            Case Is <= 10 : dblF = 17
                            Case Is <= 18 : dblF = 21
                            Case Is <= 30 : dblF = 26
                            Case Is <= 50 : dblF = 33
                            Case Is <= 80 : dblF = 39
                            Case Is <= 120 : dblF = 47
                            Case Is <= 180 : dblF = 56
                            Case Is <= 250 : dblF = 65
                            Case Is <= 315 : dblF = 73
                            Case Is <= 400 : dblF = 81
                            Case Is <= 500 : dblF = 89
                            Case Is <= 630 : dblF = 99
                            Case Is <= 800 : dblF = 104
                            Case Is <= 1000 : dblF = 112

                        End Select

                    Case Else
                        Select Case d
                            Case Is <= 3 : dblF = 6
                            Case Is <= 6 : dblF = 10
                            Case Is <= 10 : dblF = 13
                            Case Is <= 18 : dblF = 16
                            Case Is <= 30 : dblF = 20
                            Case Is <= 50 : dblF = 25
                            Case Is <= 80 : dblF = 30
                            Case Is <= 120 : dblF = 36
                            Case Is <= 180 : dblF = 43
                            Case Is <= 250 : dblF = 50
                            Case Is <= 315 : dblF = 56
                            Case Is <= 400 : dblF = 62
                            Case Is <= 500 : dblF = 68
                            Case Is <= 630 : dblF = 76
                            Case Is <= 800 : dblF = 80
                            Case Is <= 1000 : dblF = 86
                        End Select
                End Select

            ' Classes 7, 8 and 9 and any other class outside 4 to 6 return 0. Classes 8 and 9 get
            ' there by leaving dblF at its default.
            Case Is = 7
                dblF = 0

            Case Is = 8
                '  no lookup table for Class 8

            Case Is = 9
                '  no lookup table for Class 9

            Case Else
                dblF = 0

        End Select

        ' Scales the table entry by 0.001. Class 6, PA 37.5 and d = 40 fall in the <= 50 row, so
        ' 33 × 0.001 = 0.033. A d over 1000 matches no row and yields 0.
        GetDiameterReductionModule = dblF * 0.001

    End Function


End Class
