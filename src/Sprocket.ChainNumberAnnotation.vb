' Builds the outline of one roller-chain tooth gap as a Collection of arc entities, and supplies
' the chain, series and patterning enums plus a class that turns annotation switches into a text
' block. The gap geometry is derived in one pass inside the colDINToothEntities getter. It fixes a
' seat arc around the roller, tangent flank arcs on both sides and a closing arc on the tip
' circle, all placed symmetrically about the X axis. AnnotationSprocket is separate: its Boolean
' properties, edited through a property grid, decide which labelled lines CreateAnnotationString
' emits.
Imports System.IO.Ports
Imports System.Math
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Collection

Partial Public Class Sprocket
    Inherits HubBore

#Region " Constructors "
#End Region


#Region " Properties "

    ''' <summary>
    ''' Rebuilt on every read from the current tooth count, roller diameter, root diameter and OD,
    ''' so callers get a fresh collection each time. The gap is centred on the positive X axis with
    ''' the sprocket centre at the origin. blnForDXF changes the tip radius and the kind of closing
    ''' arc.
    ''' </summary>
    Public Property colDINToothEntities(ByVal blnForDXF As Boolean) As Collection
        Get
            Dim objArc As New ArcByCSECI
            Dim colEntities As New Collection
            ' Only rows 1 to 5 are used, with column 1 holding X and column 2 holding Y. Point 1
            ' is the seat-arc centre, 2 the root point on the axis, 3 the seat/flank tangent
            ' point, 4 the flank-arc centre and 5 the tip point.
            Dim dblPoints(5, 2) As Double
            Dim dblCenterRadius, dblTangentOffset As Double
            Dim sngSeatRadius, sngFlankRadius, sngSeatAngle, sngHalfAngle, sngTipX, sngTipY, sngTriangleAngle, sngCenterAngle, sngTipAngle, sngCenterDistance As Single
            Dim dblTipRadius As Double

            ' For non-DXF output the tip circle is pushed 0.02 Inch beyond OD/2, so the closing
            ' arc clears the outside diameter; DXF output uses the true OD radius.
            If Not blnForDXF Then
                dblTipRadius = OD / 2 + 0.02 * Inch
            Else
                dblTipRadius = OD / 2
            End If

            ' The seat radius is 0.505 times the roller diameter and the flank radius is 0.12
            ' times the roller diameter times (teeth + 2). For a 0.5 roller and 20 teeth these are
            ' 0.2525 and 0.12 * 0.5 * 22 = 1.32.
            sngSeatRadius = CSng(0.505 * dblRollerDiameter)
            sngFlankRadius = CSng(0.12 * dblRollerDiameter * (intNumberofTeeth + 2))
            ' The seat angle is in degrees and shrinks toward 140 as the tooth count grows; for 20
            ' teeth it is 140 - 4.5 = 135.5, so the half angle is 67.75 degrees before inRad
            ' scales it for Sin and Cos.
            sngSeatAngle = CSng(140 - 90 / intNumberofTeeth)
            sngHalfAngle = CSng(sngSeatAngle / 2 * inRad)
            ' Point 4 lies on the same line from the seat centre as point 3, but at seat radius
            ' plus flank radius and on the far side. This makes the flank arc tangent to the seat
            ' arc at point 3.
            dblPoints(4, 2) = (sngSeatRadius + sngFlankRadius) * Math.Sin(sngHalfAngle)
            dblPoints(4, 1) = dblSprocketRootDiameter / 2 + sngSeatRadius - (sngSeatRadius + sngFlankRadius) * Math.Cos(sngHalfAngle)
            dblCenterRadius = dblPoints(4, 1)
            dblTangentOffset = Math.Tan(Math.PI / intNumberofTeeth) * dblCenterRadius
            ' The distance from the origin to the flank centre, together with the flank radius and
            ' the tip radius, gives the three sides of the triangle handed to
            ' ObliqueTriangleSolveA.
            sngCenterDistance = CSng(Math.Sqrt(dblPoints(4, 2) ^ 2 + dblPoints(4, 1) ^ 2))
            sngTriangleAngle = CSng(Formulas.ObliqueTriangleSolveA(sngFlankRadius, dblTipRadius, sngCenterDistance))
            sngCenterAngle = CSng(Math.Atan(dblPoints(4, 2) / dblPoints(4, 1)))
            ' The solved triangle angle is subtracted from the polar angle of point 4 to give the
            ' polar angle of the tip point, which is then placed on the tip circle.
            sngTipAngle = sngCenterAngle - sngTriangleAngle
            sngTipY = CSng(Math.Sin(sngTipAngle) * dblTipRadius)
            sngTipX = CSng(Math.Cos(sngTipAngle) * dblTipRadius)
            sngSeatAngle = CSng(140 - 90 / intNumberofTeeth)

            dblPoints(1, 2) = 0
            dblPoints(1, 1) = dblSprocketRootDiameter / 2 + sngSeatRadius
            dblPoints(2, 2) = 0
            dblPoints(2, 1) = dblSprocketRootDiameter / 2
            dblPoints(3, 2) = sngSeatRadius * Math.Sin(sngHalfAngle)
            dblPoints(3, 1) = dblSprocketRootDiameter / 2 + sngSeatRadius - sngSeatRadius * Math.Cos(sngHalfAngle)
            dblPoints(5, 2) = sngTipY
            dblPoints(5, 1) = sngTipX

            ' The flank length equals the flank radius in exact arithmetic. Point 5 is
            ' re-projected from point 4 along the direction toward the tip at exactly that length,
            ' so the arc start lies on the same radius as its end despite Single rounding.
            Dim dblFlankLength As Double = Math.Sqrt((dblPoints(3, 1) - dblPoints(4, 1)) ^ 2 + (dblPoints(3, 2) - dblPoints(4, 2)) ^ 2)
            Dim dblFlankAngle As Double = Formulas.GetLineAngle(dblPoints(4, 1), dblPoints(4, 2), dblPoints(5, 1), dblPoints(5, 2))
            ' Cos(-a) equals Cos(a) and -Sin(-a) equals Sin(a), so this places point 5 at point 4
            ' plus the flank length along the GetLineAngle direction, scaled by inRad like the
            ' seat angle.
            dblPoints(5, 1) = dblPoints(4, 1) + Math.Cos(-dblFlankAngle * inRad) * dblFlankLength
            dblPoints(5, 2) = dblPoints(4, 2) - Math.Sin(-dblFlankAngle * inRad) * dblFlankLength

            ' Collection is 1-based, so colEntities(colEntities.Count) fetches the arc just added;
            ' each block below relies on that to fill the new entity in place.
            colEntities.Add(New ArcByCSECI)
            objArc = CType(colEntities(colEntities.Count), ArcByCSECI)
            objArc.Xs = dblPoints(5, 1)
            objArc.Ys = dblPoints(5, 2)
            objArc.Xe = dblPoints(3, 1)
            objArc.Ye = dblPoints(3, 2)
            objArc.Xc = dblPoints(4, 1)
            objArc.Yc = dblPoints(4, 2)
            objArc.Direction = -1
            objArc.Restraint(0) = EntitiesCI.Restraints.Fixed

            ' Seat arc around the roller, from the upper tangent point to its mirror below the X
            ' axis, turning the opposite way to the flanks.
            colEntities.Add(New ArcByCSECI)
            objArc = CType(colEntities(colEntities.Count), ArcByCSECI)
            objArc.Xs = dblPoints(3, 1)
            objArc.Ys = dblPoints(3, 2)
            objArc.Xe = dblPoints(3, 1)
            objArc.Ye = -dblPoints(3, 2)
            objArc.Xc = dblPoints(1, 1)
            objArc.Yc = dblPoints(1, 2)
            objArc.Direction = 1
            objArc.Restraint(0) = EntitiesCI.Restraints.Fixed

            ' Mirror image of the upper flank. Every Y value is negated, and it runs from the
            ' lower tangent point out to the lower tip.
            colEntities.Add(New ArcByCSECI)
            objArc = CType(colEntities(colEntities.Count), ArcByCSECI)
            objArc.Xs = dblPoints(3, 1)
            objArc.Ys = -dblPoints(3, 2)
            objArc.Xe = dblPoints(5, 1)
            objArc.Ye = -dblPoints(5, 2)
            objArc.Xc = dblPoints(4, 1)
            objArc.Yc = -dblPoints(4, 2)
            objArc.Direction = -1
            objArc.Restraint(0) = EntitiesCI.Restraints.Fixed

            ' Non-DXF output closes the outline with an arc on the tip circle about the origin,
            ' from the lower tip to the upper tip across the gap mouth. That gives a closed
            ' four-arc profile.
            If Not blnForDXF Then
                colEntities.Add(New ArcByCSECI)
                objArc = CType(colEntities(colEntities.Count), ArcByCSECI)
                objArc.Xs = dblPoints(5, 1)
                objArc.Ys = -dblPoints(5, 2)
                objArc.Xe = dblPoints(5, 1)
                objArc.Ye = dblPoints(5, 2)
                objArc.Xc = 0
                objArc.Yc = 0
                objArc.Direction = 1
                objArc.Restraint(0) = EntitiesCI.Restraints.Fixed
            Else
                ' The half pitch angle is 180 / teeth in degrees. The land between this gap's tip
                ' and the next gap's tip spans 2 * (half pitch - tip line angle). With 20 teeth
                ' and a tip at 3 degrees, that is 2 * (9 - 3) = 12 degrees.
                Dim dblHalfPitchAngle As Double = 180 / intNumberofTeeth
                sngTipX = sngTipX
                Dim dblTipLineAngle As Double = Formulas.GetLineAngle(0, 0, sngTipX, sngTipY)
                sngTipAngle = CSng((dblHalfPitchAngle - dblTipLineAngle) * 2)
                Dim dblRotatedY As Double = sngTipY
                Dim dblRotatedX As Double = sngTipX
                ' The tip point is rotated about the origin by the land angle, and its mirror
                ' becomes the arc start. The DXF closing arc therefore runs along one land of the
                ' tip circle to the lower tip instead of across the gap.
                DrawRoutines.RotatePointDBL(dblRotatedX, dblRotatedY, 0, 0, -sngTipAngle)
                colEntities.Add(New ArcByCSECI)
                objArc = CType(colEntities(colEntities.Count), ArcByCSECI)
                objArc.Xs = dblRotatedX
                objArc.Ys = -dblRotatedY
                objArc.Xe = sngTipX
                objArc.Ye = -sngTipY
                objArc.Xc = 0
                objArc.Yc = 0
                objArc.Direction = 1
                objArc.Restraint(0) = EntitiesCI.Restraints.Fixed
            End If

            Return colEntities
        End Get
        Set(ByVal Value As Collection)
            m_colToothEntities = Value
        End Set
    End Property

#End Region

#Region "Methods and Functions"

#End Region

#Region "Enums"

    ''' <summary>
    ''' Each member carries an explicit Integer value from 0 to 93, so adding a member does not
    ''' renumber the others as long as new values are assigned by hand.
    ''' </summary>
    Public Enum ChainNumber As Integer
        Special_geometry_ASA = 0
        ANSI_25__ISO_04C_Chain = 1
        ANSI_35__ISO_06C_Chain = 2
        ANSI_41__ISO_085_Chain = 3
        ANSI_40__ISO_08A_Chain = 4
        ANSI_40__ISO_08A_Chain_0_110 = 5
        ANSI_40__ISO_08A_Chain_0_084 = 6
        ANSI_50__ISO_10A_Chain = 7
        ANSI_60__ISO_12A_Chain = 8
        ANSI_80__ISO_16A_Chain = 9
        ANSI_100__ISO_20A = 10
        ANSI_120__ISO_24AChain = 11
        ANSI_140__ISO_28A_Chain = 12
        ANSI_160__ISO_32A_Chain = 13
        ANSI_180_Chain = 14
        ANSI_200__ISO_40A_Chain = 15
        ANSI_240__ISO_48A_Chain = 16
        ANSI_2040_C2040_Double_Pitch_Chain = 17
        ANSI_2042_C2042_Double_Pitch_Chain = 18
        ANSI_2050_C2050_Double_Pitch_Chain = 19
        ANSI_2052_C2052_Double_Pitch_Chain = 20
        ANSI_2060_C2060_Double_Pitch_Chain = 21
        ANSI_2062_C2062_Double_Pitch_Chain = 22
        ANSI_2080_C2080_Double_Pitch_Chain = 23
        ANSI_2082_C2082_Double_Pitch_Chain = 24
        ANSI_2100_C2100_Double_Pitch_Chain = 25
        ANSI_2102_C2102_Double_Pitch_Chain = 26
        ANSI_2120_C2120_Double_Pitch_Chain = 27
        ANSI_2122_C2122_Double_Pitch_Chain = 28
        ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch = 29
        ASME_B29_2M_2007_Silent_Chain_0_375_Pitch = 30
        ASME_B29_2M_2007_Silent_Chain_0_500_Pitch = 31
        ASME_B29_2M_2007_Silent_Chain_0_625_Pitch = 32
        ASME_B29_2M_2007_Silent_Chain_0_750_Pitch = 33
        ASME_B29_2M_2007_Silent_Chain_1_000_Pitch = 34
        ASME_B29_2M_2007_Silent_Chain_1_500_Pitch = 35
        ASME_B29_2M_2007_Silent_Chain_2_000_Pitch = 36
        ASME_B29_2M_2007_Silent_Chain_4_76mm_Pitch = 37
        ASME_B29_2M_2007_Silent_Chain_9_52mm_Pitch = 38
        ASME_B29_2M_2007_Silent_Chain_12_70mm_Pitch = 39
        ASME_B29_2M_2007_Silent_Chain_15_88mm_Pitch = 40
        ASME_B29_2M_2007_Silent_Chain_19_05mm_Pitch = 41
        ASME_B29_2M_2007_Silent_Chain_25_40mm_Pitch = 42
        ASME_B29_2M_2007_Silent_Chain_38_10mm_Pitch = 43
        ASME_B29_2M_2007_Silent_Chain_50_80mm_Pitch = 44
        DIN_03_8187_1 = 45
        DIN_04_8187_1 = 46
        DIN_05B_1_8187_1 = 47
        DIN_06B_1_8187_1 = 48
        DIN_081_8187_1 = 49
        DIN_082_8187_1 = 50
        DIN_083_8187_1 = 51
        DIN_084_8187_1 = 52
        DIN_085_8187_1 = 53
        DIN_08B_1_8187_1 = 54
        DIN_10B_1_8187_1 = 55
        DIN_12B_1_8187_1 = 56
        DIN_16B_1_8187_1 = 57
        DIN_20B_1_8187_1 = 58
        DIN_24B_1_8187_1 = 59
        DIN_28B_1_8187_1 = 60
        DIN_32B_1_8187_1 = 61
        DIN_40B_1_8187_1 = 62
        DIN_48B_1_8187_1 = 63
        DIN_56B_1_8187_1 = 64
        DIN_64B_1_8187_1 = 65
        DIN_72B_1_8187_1 = 66
        ASME_B29_10M_1997_No_2010 = 67
        ASME_B29_10M_1997_No_2512 = 68
        ASME_B29_10M_1997_No_2814 = 69
        ASME_B29_10M_1997_No_3315 = 70
        ASME_B29_10M_1997_No_3618 = 71
        ASME_B29_10M_1997_No_4020 = 72
        ASME_B29_10M_1997_No_4824 = 73
        ASME_B29_10M_1997_No_5628 = 74
        ASME_B29_15M_1997_No_2915_10 = 75
        ASME_B29_15M_1997_No_2915_20 = 76
        ASME_B29_15M_1997_No_2915_30 = 77
        ASME_B29_15M_1997_No_2915_40 = 78
        ASME_B29_15M_1997_No_2915_50 = 79
        ASME_B29_15M_1997_No_2915_60 = 80
        ASME_B29_15M_1997_No_2915_70 = 81
        ASME_B29_15M_1997_No_2915_80 = 82
        ASME_B29_15M_1997_No_2915_90 = 83
        Non_standard_Bicycle_with_Deraileur = 84
        Non_standard_Bicycle_without_Deraileur = 85
        Non_standard_219 = 86
        Non_standard_420 = 87
        Non_standard_425 = 88
        Non_standard_428 = 89
        Non_standard_520 = 90
        Non_standard_525 = 91
        Non_standard_530 = 92
        Non_standard_630 = 93
    End Enum

    Public Enum Series As Integer
        Standard_Series = 0
        Heavy_Series = 1
    End Enum

    Public Enum TeethToPattern As Integer
        Maximum = 0
        First_10 = 1
        None = 2
    End Enum

#End Region

End Class

<Serializable>
 <System.ComponentModel.TypeConverter(GetType(GearTrax.OrderedPropertyGrid.PropertySorter))>
Public Class AnnotationSprocket
#Region "Methods and Functions"

    ''' <summary>
    ''' Emits one CRLF-terminated line per enabled switch, in the fixed order of the If blocks
    ''' below, not in PropertyOrder order. If every switch is False the result is an empty string.
    ''' </summary>
    Public Function CreateAnnotationString(ByVal strHeader As String) As String

        Dim AnnotationString As String = ""

        ' PadRight only pads, so a label of 20 characters or more, such as "Double Pitch Single
        ' Duty:" at 25, is left at full length and its line is not column-aligned.
        Dim intPadding As Short = 20

        If Number_of_Teeth = True Then
            ' Each line is the padded label passed through Default1.CadCase, then strHeader, then
            ' the field name in literal double quotes. The quoted name is not case-converted.
            AnnotationString += (Default1.CadCase("Number of Teeth:".PadRight(intPadding)) & strHeader & """Number of Teeth""" & vbCrLf)
        End If
        If Chain_Pitch = True Then
            AnnotationString += (Default1.CadCase("Chain Pitch:".PadRight(intPadding)) & strHeader & """Chain Pitch""" & vbCrLf)
        End If
        If Diameter_Pitch = True Then
            AnnotationString += (Default1.CadCase("Pitch Diameter:".PadRight(intPadding)) & strHeader & """Pitch Diameter""" & vbCrLf)
        End If
        If Chain_Number = True Then
            AnnotationString += (Default1.CadCase("Chain Number:".PadRight(intPadding)) & strHeader & """Chain Number""" & vbCrLf)
        End If
        If Roller_Diameter = True Then
            AnnotationString += (Default1.CadCase("Diameter Roller:".PadRight(intPadding)) & strHeader & """Diameter Roller""" & vbCrLf)
        End If
        If Sprocket_Width = True Then
            AnnotationString += (Default1.CadCase("Sprocket Width:".PadRight(intPadding)) & strHeader & """Sprocket Width""" & vbCrLf)
        End If
        If Pointed_Tooth = True Then
            AnnotationString += (Default1.CadCase("Pointed Tooth:".PadRight(intPadding)) & strHeader & """Pointed Tooth""" & vbCrLf)
        End If
        If Double_Pitch_Single_Duty = True Then
            AnnotationString += (Default1.CadCase("Double Pitch Single Duty:".PadRight(intPadding)) & strHeader & """Double Pitch Single Duty""" & vbCrLf)
        End If
        If Number_of_Strands = True Then
            AnnotationString += (Default1.CadCase("Number of Strands:".PadRight(intPadding)) & strHeader & """Number of Strands""" & vbCrLf)
        End If
        If Chain_Series = True Then
            AnnotationString += (Default1.CadCase("Series:".PadRight(intPadding)) & strHeader & """Series""" & vbCrLf)
        End If

        Return AnnotationString

    End Function


#End Region

#Region "Properties"

    ''' <summary>
    ''' All switches default to True, so a new instance annotates every item until the user clears
    ''' some.
    ''' </summary>
    Private m_blnDiameterPitch As Boolean = True
    Private m_blnNumberofTeeth As Boolean = True
    Private m_blnChainPitch As Boolean = True
    Private m_blnChainNumber As Boolean = True
    Private m_blnDiameterRoller As Boolean = True
    Private m_blnSprocketWidth As Boolean = True
    Private m_blnPointedTooth As Boolean = True
    Private m_blnNumberofStrands As Boolean = True
    Private m_blnSeries As Boolean = True
    Private m_blnAlpha As Boolean = True
    Private m_blnBeta As Boolean = True
    Private m_blnGamma As Boolean = True
    Private m_blnDelta As Boolean = True
    Private m_blnEpsilon As Boolean = True
    Private m_blnZeta As Boolean = True
    Private m_blnEta As Boolean = True
    Private m_blnTheta As Boolean = True


    ''' <summary>
    ''' The letter prefixes on the Category names make the property grid's alphabetical category
    ''' sort show Standard, Tooth Creation and Chain/Sprocket Data in that order. The PropertyOrder
    ''' values feed the PropertySorter converter named on the class.
    ''' </summary>
    <System.ComponentModel.Category("a Standard")> _
    <System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> _
    <GearTrax.OrderedPropertyGrid.PropertyOrder(0)>
    Public Property Chain_Number() As Boolean
        Get
            Return m_blnChainNumber
        End Get
        Set(ByVal Value As Boolean)
            m_blnChainNumber = Value
        End Set
    End Property


    <System.ComponentModel.Category("b Tooth Creation")> _
    <System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> _
    <GearTrax.OrderedPropertyGrid.PropertyOrder(10)>
    Public Property Chain_Series() As Boolean
        Get
            Return m_blnSeries
        End Get
        Set(ByVal Value As Boolean)
            m_blnSeries = Value
        End Set
    End Property

    <System.ComponentModel.Category("b Tooth Creation")> _
    <System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> _
    <GearTrax.OrderedPropertyGrid.PropertyOrder(11)>
    Public Property Double_Pitch_Single_Duty() As Boolean
        Get
            Return m_blnAlpha
        End Get
        Set(ByVal Value As Boolean)
            m_blnAlpha = Value
        End Set
    End Property

    <System.ComponentModel.Category("b Tooth Creation")> _
    <System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> _
    <GearTrax.OrderedPropertyGrid.PropertyOrder(12)>
    Public Property Pointed_Tooth() As Boolean
        Get
            Return m_blnPointedTooth
        End Get
        Set(ByVal Value As Boolean)
            m_blnPointedTooth = Value
        End Set
    End Property

    <System.ComponentModel.Category("c Chain/Sprocket Data")> _
    <System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> _
    <GearTrax.OrderedPropertyGrid.PropertyOrder(20)>
    Public Property Chain_Pitch() As Boolean
        Get
            Return m_blnChainPitch
        End Get
        Set(ByVal Value As Boolean)
            m_blnChainPitch = Value
        End Set
    End Property

    <System.ComponentModel.Category("c Chain/Sprocket Data")> _
    <System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> _
    <GearTrax.OrderedPropertyGrid.PropertyOrder(21)>
    Public Property Number_of_Teeth() As Boolean
        Get
            Return m_blnNumberofTeeth
        End Get
        Set(ByVal Value As Boolean)
            m_blnNumberofTeeth = Value
        End Set
    End Property

    <System.ComponentModel.Category("c Chain/Sprocket Data")> _
    <System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> _
    <GearTrax.OrderedPropertyGrid.PropertyOrder(22)>
    Public Property Number_of_Strands() As Boolean
        Get
            Return m_blnNumberofStrands
        End Get
        Set(ByVal Value As Boolean)
            m_blnNumberofStrands = Value
        End Set
    End Property


    <System.ComponentModel.Category("c Chain/Sprocket Data")> _
    <System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> _
    <GearTrax.OrderedPropertyGrid.PropertyOrder(23)>
    Public Property Roller_Diameter() As Boolean
        Get
            Return m_blnDiameterRoller
        End Get
        Set(ByVal Value As Boolean)
            m_blnDiameterRoller = Value
        End Set
    End Property

    <System.ComponentModel.Category("c Chain/Sprocket Data")> _
    <System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> _
    <GearTrax.OrderedPropertyGrid.PropertyOrder(24)>
    Public Property Sprocket_Width() As Boolean
        Get
            Return m_blnSprocketWidth
        End Get
        Set(ByVal Value As Boolean)
            m_blnSprocketWidth = Value
        End Set
    End Property


    <System.ComponentModel.Category("c Chain/Sprocket Data")> _
    <System.ComponentModel.Description("Sets which items will be used during annotating a CAD document.")> _
    <GearTrax.OrderedPropertyGrid.PropertyOrder(27)>
    Public Property Diameter_Pitch() As Boolean
        Get
            Return m_blnDiameterPitch
        End Get
        Set(ByVal Value As Boolean)
            m_blnDiameterPitch = Value
        End Set
    End Property

#End Region
End Class
