' Holds one gear's design data, rating factors and display state, and derives measurements and ISO
' 1328 tolerance values from it for a property grid. Span and pin measurements pass the gear's
' geometry to Formulas and Tolerance, and tooth outlines from Formulas.CreateToothArray are cached
' per material condition until the Recalculate flags or a missing cache force a rebuild. Several
' integer settings live in numbered slots of the serialized m_intStream array rather than in their
' own fields. Each ISO value runs the same chain: a band lookup turns diameter, module or face
' width into a representative value, a formula is scaled by the accuracy grade, rounded, then
' formatted only when Gear_Standard is ISO_1328_1995. Helix angle and normal pitch are copied
' across every Spur in the assembly so meshing gears agree.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

<Serializable, System.ComponentModel.DefaultProperty("Gear_Standard"), System.ComponentModel.TypeConverter(GetType(OrderedPropertyGrid.PropertySorter))>
Partial Public Class Spur

    Inherits Materials


    Private m_sngX() As Single
    Private m_sngY() As Single
    Private m_sngZ() As Single

    Private m_intRackTeethOffset() As Int16

    Private m_blnFlipBackLash() As Boolean
    ''' <summary>
    ''' Each array declared with upper bound 1 holds two entries, indices 0 and 1, from construction
    ''' onward, and is saved with the gear.
    ''' </summary>
    Private m_enmToothModification(1) As ToothProfileModification
    Private m_dblToothModification(1) As Double
    Private m_dblToothLength(1) As Double
    Private m_dblPitchDepthRack As Double

    ''' <summary>
    ''' Inch is a unit factor defined elsewhere, so the starting face width is half of whatever
    ''' length that factor represents.
    ''' </summary>
    Private m_dblFaceWidth As Double = 0.5 * Inch
    Private m_dblPinDiameter As Double
    Private m_dblToppingAdjustment As Double

    Private m_dblBacklash As Double
    ''' <summary>
    ''' Declared with upper bound 0, so this array starts with exactly one entry.
    ''' </summary>
    Private m_dblCenterDistanceExtension(0) As Double
    Private m_strAGMA_Class As AGMA


    Private m_dblAddendumCoef As Double = 1
    Private m_dblClearanceCoef As Double = 0.25
    Private m_dblClearanceAdditional As Double
    Private m_dblFilletCoef As Double = 0.3
    '=====================================================================================
    Private m_intNumberOfTeeth As Int32 = 20
    '=====================================================================================
    Private Shared m_intPlanets As Int16
    Private m_intPlanetSerialized As Int16
    ''' <summary>
    ''' Shared, so one value is seen by every Spur in the process, and serialization writes instance
    ''' fields only, so neither this nor m_intPlanets above is saved with a gear.
    ''' </summary>
    Private Shared m_intRingPlus As Int16
    Private m_intInternalGear As ExternalInternalRack

    Private m_dblNormalPitch As Double = 10
    Private m_dblNormalPressureAngle As Double = 20

    Private m_dblRPM() As Double

    Private m_dblInvoluteTrochoidRadius(1) As Double

    Private m_dblHelicalAngle As Double
    Private m_strHandOfHelix As String
    Private m_intGearStandard As Integer
    Private m_dblAddModCoef As Double
    Private m_dblAddendum As Double
    Private m_dblDedendum As Double
    Private m_dblFilletRadius As Double
    Private m_dblToothThickness As Double

    Private m_intGearType As GearType
    Private m_strManufacturingMethod As ManufacturingMethod
    Private m_KeywayPosition As KeywayPos
    Private m_GearStandard As Standards
    Private m_PlanetMode As Options.PlanetMode
    Private m_blnLoadAtCenter As Boolean

    'Void variables needed for serialization prior to 2023.26.0.521
    Private m_TeethToPattern As TeethToPattern
    ''' <summary>
    ''' Created with every instance, so these are never Nothing on a new gear; as public instance
    ''' fields of a Serializable class they are written with it, and their types must be
    ''' serializable too.
    ''' </summary>
    Public Bushing As New Bushing
    Public Annotation As New AnnotationSpur


    Private m_dblT As Double
    Private m_dblCp As Double
    Private m_dblWt As Double '-----------
    Private m_dblCf As Double
    Private m_dblCh As Double
    Private m_dblCsf As Double
    Private m_dblI As Double
    Private m_dblJ As Double
    Private m_dblKb As Double '-----------
    Private m_dblKm As Double '-----------
    Private m_dblKo As Double
    Private m_dblKr As Double
    Private m_dblKs As Double
    Private m_dblKsf As Double
    Private m_dblKt As Double
    Private m_dblKv As Double '-----------
    Private m_dblSf As Double
    Private m_dblSh As Double
    Private m_dblYn As Double
    Private m_dblZn As Double
    Private m_dblAv As Double
    Private m_dblFd As Double
    Private m_dblFt As Double
    Private m_dblP As Double
    Private m_dblSac As Double
    Private m_dblHPa As Double '-----------
    Private m_dblHPac As Double
    Private m_dblHPacu As Double
    Private m_dblHPat As Double
    Private m_dblHPatu As Double

    ' Vars used to transfer data to and from the datagrid
    Private m_intStream(23) As Int32
    Private m_dblStream(15) As Double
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

    ' Non-Serialized Public Vars=======================================
    ' For the variables referred to below, there are variables with the same name, except
    ' without the preceding components (i.e. var is the nonserialized version of m_var)

    ' A set of variables that represent a value in the Arraylist locations of other
    ' gears, as they are not serialized with the gear, but it allows a one variable
    ' update of their value in the other gears

    <System.NonSerialized> Private m_dblCenterDistance() As Double
    <System.NonSerialized> Private m_dblhF As Double
    '=====================================================================================
    <System.NonSerialized> Private m_dblY As Double
    ''' <summary>
    ''' A zero here means no diameter has been entered, and the pitch diameter is used instead.
    ''' </summary>
    <System.NonSerialized> Private m_dblCustomRollDiameter As Double
    <System.NonSerialized> Private m_blnPrecise As Boolean
    <System.NonSerialized> Private m_blnUpdatingCenterDistance As Boolean ' let us know if we are updating the center distance, so we do not end up in a classic programming deadlock 
    ' This variable is only used when updating center distance, as in, sometimes radius needs the lowest value
    ' and sometimes the highest, without having to double number of loops and create the Variable Helical
    ' repetitive variables again and again

    ' Pin and Chord Dia
    <System.NonSerialized> Private m_dblOverUnderPins As Double
    <System.NonSerialized> Private m_dblOverUnderPinsHold As Double
    ''' <summary>
    ''' Only holds what dblSpanMeasurement is set to; that property's getter recomputes the span and
    ''' never reads this field.
    ''' </summary>
    <System.NonSerialized> Private m_dblChordalMeasurement As Double

    <System.NonSerialized> Private m_intStep As Integer ' used in the animation menu
    <System.NonSerialized> Private m_intTrochoidPoint As Integer ' used as a slider in the animation 

    <System.NonSerialized> Private m_dblGearRatio As Double
    <System.NonSerialized> Private m_intDiametralPitch As Short

    <System.NonSerialized> Private m_strRackToothName As String
    <System.NonSerialized> Private m_strToothName As String
    <System.NonSerialized> Private m_defaultfilename As String

    <System.NonSerialized> Private m_blnUseAutoChordal As Boolean
    ''' <summary>
    ''' Outline caches for myDB, one per material condition; the Max cache also serves any condition
    ''' other than minimum and average. Being NonSerialized, they are Nothing after loading, which
    ''' makes myDB rebuild on first read.
    ''' </summary>
    <System.NonSerialized> Private m_dblDB_Max() As Double
    <System.NonSerialized> Private m_dblDB_Min() As Double
    <System.NonSerialized> Private m_dblDB_Avg() As Double



    ''' <summary>
    ''' Not serialized, so after loading a gear these collections are Nothing until code assigns
    ''' them.
    ''' </summary>
    <System.NonSerialized> Private m_colToothEntities As Collection
    <System.NonSerialized> Private m_colRevolveEntities As Collection
    <System.NonSerialized> Private m_colRackBaseEntities As Collection
    <System.NonSerialized> Private m_colAuxiliarySketch As Collection
    <System.NonSerialized> Private m_colKeyway As Collection '=====================================================
    '=====================================================================================
    <System.NonSerialized> Private m_blnLockCenterDistance As Boolean


    ''' <summary>
    ''' ExtractSimpleValue's Places argument: the number of decimals the entry is shown with.
    ''' </summary>
    Public Enum objStringType As Short
        ''' <summary>
        ''' The value 6 equals the literal Places argument that Number_of_Successive_Pitches passes
        ''' to ExtractSimpleValue.
        ''' </summary>
        _6_Decimal = 6
    End Enum

    ''' <summary>
    ''' The arrays and coefficients get their start values where they are declared, so a new gear is
    ''' a 20-tooth, 10 pitch, 20 degree coarse-pitch spur until the caller sets it up.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        MyBase.New()
        ' VB runs the field initialisers after MyBase.New and before this line, so the name is the
        ' only value the constructor sets beyond the declared defaults; m_strName is inherited,
        ' not declared here.
        m_strName = Name
    End Sub

    <Browsable(False)>
    Public Property dblHelicalAngle As Double
        Get
            Return m_dblHelicalAngle
        End Get
        Set(ByVal Value As Double)
            ' A locked gear ignores the write entirely, so SetAllMateHelixAngles cannot change it
            ' and its IsDirty state is left as it was.
            If blnLocked Then Exit Property
            ' Dirty is set only on a real change, so writing the same angle again leaves the
            ' document clean.
            If m_dblHelicalAngle <> Value Then IsDirty = True
            m_dblHelicalAngle = Value
        End Set
    End Property

    ''' <summary>
    ''' Cosine of the helix angle: a normal-plane value is the transverse value times this factor,
    ''' so it is 1 for a spur gear.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblHelicalFactor As Double
        Get
            ' Math.Cos needs radians, so the angle is held in the unit that Radians converts from;
            ' with degrees, 30 gives 0.866 and 0 gives 1.
            Return Math.Cos(dblHelicalAngle * Radians)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property isHelical As Boolean
        Get
            ' Only a positive angle counts as helical; zero or a negative value reads as spur.
            Return dblHelicalAngle > 0
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property IsPinion As Boolean
        Get
            ' True only when this object is the one held as DefaultGTX.objSpurGear1.
            Return Equals(DefaultGTX.objSpurGear1)
        End Get
    End Property

    <Browsable(False)>
    Public Property blnVisible As Boolean
        Get
            ' Slot 6 is stored inverted so the default 0 reads as visible.
            If m_intStream.Length < 24 Then ReDim Preserve m_intStream(23)
            ' ReDim Preserve above keeps existing slots and zero-fills new ones; an array restored
            ' from a file keeps its stored length, so a short one reads as visible here.
            Return m_intStream(6) = 0
        End Get
        Set(ByVal Value As Boolean)
            ' The setter writes slot 6 without growing the array, so it depends on the array
            ' already having at least seven slots.
            If Value Then m_intStream(6) = 0 Else m_intStream(6) = 1
        End Set
    End Property

    <Browsable(False)>
    Public Property blnUseAutoPin As Boolean
        Get
            ' Slot 4 is stored inverted, so a zeroed slot sizes the pin automatically.
            If m_intStream.Length < 24 Then ReDim Preserve m_intStream(23)
            ' As with slot 6, a slot added by the resize is 0 and so reads as automatic pin
            ' sizing.
            Return m_intStream(4) = 0
        End Get
        Set(ByVal Value As Boolean)
            If Value Then m_intStream(4) = 0 Else m_intStream(4) = 1
        End Set
    End Property

    <Browsable(False)>
    Public Property blnLockCenterDistanceActual As Boolean
        Get
            ' The backing field is NonSerialized, so the lock is not saved with the gear and reads
            ' False after loading.
            Return m_blnLockCenterDistance
        End Get
        Set(ByVal Value As Boolean)
            m_blnLockCenterDistance = Value
        End Set
    End Property

    <Browsable(False)>
    Public Property intNumberOfTeethtoGageOver As Integer
        Get
            ' A stored 0 means no count was set, so the span count is worked out from the gear.
            If m_intStream.Length < 24 Then ReDim Preserve m_intStream(23)
            ' The computed count is returned but never stored, so slot 10 stays 0 and every read
            ' recomputes it; writing 0 switches back to automatic.
            If m_intStream(10) = 0 Then Return Formulas.GetSpanNumberOfTeethDIN(Me)
            Return m_intStream(10)
        End Get
        Set(ByVal Value As Integer)
            If m_intStream.Length < 24 Then ReDim Preserve m_intStream(23)
            ' Unlike the blnVisible and blnUseAutoPin setters, this one grows the array itself
            ' before writing slot 10.
            m_intStream(10) = Value
        End Set
    End Property

    ''' <summary>
    ''' Span over intNumberOfTeethtoGageOver teeth (over spaces for an internal gear), recomputed
    ''' on every read. Helical gears give 0. The setter only keeps the value in
    ''' m_dblChordalMeasurement.
    ''' </summary>
    <Browsable(False)>
    Public Property dblSpanMeasurement As Double
        Get
            Return dblSpanOver(dblToothThickness)
        End Get
        Set(ByVal Value As Double)
            m_dblChordalMeasurement = Value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblSpanMeasurementMinimum As Double
        Get
            ' Same calculation as dblSpanMeasurement, but with the minimum transverse tooth
            ' thickness, giving the smaller span limit.
            Return dblSpanOver(dblToothThicknessMinimumTransverse)
        End Get
    End Property

    Private Function dblSpanOver(ByVal dblThickness As Double) As Double
        ' Racks count as external here; only Internal takes the space-width branch.
        Dim blnExternal As Boolean = External_Internal_Rack <> ExternalInternalRack.Internal
        ' An internal gear is gauged over its spaces, so the width becomes circular pitch minus
        ' tooth thickness; with circular pitch 0.31416 and thickness 0.15, 0.16416 is passed.
        If Not blnExternal Then dblThickness = dblCirclePitch - dblThickness
        ' The tooth count comes from intNumberOfTeethtoGageOver, so a stored 0 brings in the DIN
        ' span count at this point.
        Return Formulas.GetSpanMeasurements(dblPitchDiameter, dblMajorDiameter, dblAddendum, dblBaseDiameter, dblPressureAngle, dblNormalPitch, intNumberOfTeeth, dblHelicalAngle, dblThickness, dblFaceWidth, intNumberOfTeethtoGageOver, blnExternal)
    End Function

    ''' <summary>
    ''' Measurement over (or, for an internal gear, between) two pins. blnMinimum uses the minimum
    ''' tooth thickness; blnHobbed adds the grinding stock a protuberance hob leaves on both flanks.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblOverUnderPins(ByVal blnMinimum As Boolean, ByVal blnHobbed As Boolean) As Double
        Get
            Dim dblThickness As Double = dblToothThickness
            If blnMinimum Then dblThickness = dblToothThicknessMinimumTransverse
            ' Protuberance is stock measured normal to the flank; dividing by cos of the normal
            ' pressure angle moves it onto the pitch line, and dividing by dblHelicalFactor
            ' converts it to transverse. With 0.002 at 20 degrees on a spur gear, 2 × 0.002 /
            ' 0.9397 = 0.004257 is added.
            If blnHobbed Then dblThickness += dblHobProtuberance * 2 / Math.Cos(dblNormalPressureAngle * Radians) / dblHelicalFactor
            ' The result overwrites m_dblOverUnderPins on every read, whatever the arguments. Only
            ' an Internal gear passes True, so a rack is measured as external, with
            ' dblPitchDepthRack also supplied.
            m_dblOverUnderPins = Tolerance.GetOverPinMeasurement(dblPressureAngle, intNumberOfTeeth, dblPitchDiameter, dblPinDiameter, dblThickness, dblNormalPitch,
                dblNormalPressureAngle, dblHelicalAngle, dblCirclePitch, External_Internal_Rack = ExternalInternalRack.Internal, False, dblPitchDepthRack)
            Return m_dblOverUnderPins
        End Get
    End Property

    ''' <summary>
    ''' The pitch the Van Keuren pin constants (1.728, 1.92, 1.44) are divided by, rounded to two
    ''' decimals.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblVanKeurenRounedPitch(ByVal dblPitch As Double) As Double
        Get
            ' Independent of the instance: it only rounds its argument, so 10.6667 becomes 10.67.
            Return Math.Round(dblPitch, 2)
        End Get
    End Property

    ''' <summary>
    ''' One tooth outline as flat x,y pairs from Formulas.CreateToothArray, kept per material
    ''' condition. It is rebuilt when Recalculate is set (the minimum condition also on
    ''' RecalculateMTT), when the kept array is missing or short, and always while a model is being
    ''' created. Recalculate is cleared after a rebuild.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property myDB(ByVal myMaterialCondition As MaterialCondition, ByVal blnPrecise As Boolean, ByVal blnForDisplayOrDXF As Boolean) As Double()
        Get
            Dim dblDB() As Double = m_dblDB_Max
            If myMaterialCondition = MaterialCondition.Minimum_Material_Condition Then dblDB = m_dblDB_Min
            If myMaterialCondition = MaterialCondition.Average_Material_Condition Then dblDB = m_dblDB_Avg
            ' A rebuild happens when any of these conditions holds. An array shorter than 10
            ' values, that is fewer than five x,y pairs, is treated as no outline.
            If Recalculate OrElse dblDB Is Nothing OrElse dblDB.Length < 10 OrElse frmGearTrax.blnCreatingModel OrElse
                (RecalculateMTT AndAlso myMaterialCondition = MaterialCondition.Minimum_Material_Condition) Then
                ' The cache is keyed only by material condition. A read with different blnPrecise
                ' or blnForDisplayOrDXF values returns the cached array unless one of the rebuild
                ' conditions holds.
                Formulas.CreateToothArray(Me, dblDB, blnPrecise, 0, 0, myMaterialCondition, False, blnForDisplayOrDXF)
                Select Case myMaterialCondition
                    Case MaterialCondition.Minimum_Material_Condition : m_dblDB_Min = dblDB : RecalculateMTT = False
                    Case MaterialCondition.Average_Material_Condition : m_dblDB_Avg = dblDB
                    Case Else : m_dblDB_Max = dblDB
                End Select
                ' Cleared after one rebuild, so while Recalculate is clear the other conditions
                ' rebuild only if their cache is missing or short, if RecalculateMTT applies, or
                ' if a model is being created.
                Recalculate = False
            End If
            Return dblDB
        End Get
    End Property

    ''' <summary>
    ''' Copies the helix angle to every other spur in the assembly, so meshing gears share it.
    ''' Locked gears keep theirs.
    ''' </summary>
    Public Sub SetAllMateHelixAngles(ByVal Value As Double)
        For Each objAP As AssyPosition In objAssemblyGearTeq.colAssyPositions
            Dim objS2 As Spur = TryCast(objAP.objComponent, Spur)
            ' Writes through the property, so each mate's own lock check and dirty marking apply;
            ' Me is skipped, so the caller sets its own angle separately.
            If objS2 IsNot Nothing AndAlso objS2 IsNot Me Then objS2.dblHelicalAngle = Value
        Next
    End Sub

    ''' <summary>
    ''' Copies the normal diametral pitch of S to every other spur in the assembly. The field is
    ''' written directly, because the pitch setters call back here. Locked gears keep theirs.
    ''' </summary>
    Public Sub SetAllMateDPs(ByVal S As Spur)
        For Each objAP As AssyPosition In objAssemblyGearTeq.colAssyPositions
            Dim objS2 As Spur = TryCast(objAP.objComponent, Spur)
            ' Because the field is written directly, none of the mates is marked dirty by this
            ' copy.
            If objS2 IsNot Nothing AndAlso objS2 IsNot S AndAlso Not objS2.blnLocked Then objS2.m_dblNormalPitch = S.m_dblNormalPitch
        Next
    End Sub

    <Browsable(False)>
    Public ReadOnly Property dblISORefDiameter() As Double
        Get
            ' Module times tooth count; for example, 2.5 × 20 gives 50, which falls in the ≤ 50
            ' band below.
            Return dblModule * intNumberOfTeeth
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblISO_RefDiaRange() As Double
        Get
            ' Each band returns the square root of the product of its two bounds, its geometric
            ' mean: 20 < d ≤ 50 gives √(20 × 50) = 31.62, and 50 < d ≤ 125 gives √6250 = 79.06.
            ' The first band returns 10.
            Select Case dblISORefDiameter
                Case Is <= 20
                    Return Math.Sqrt(100)
                Case Is <= 50
                    Return Math.Sqrt(1000)
                Case Is <= 125
                    Return Math.Sqrt(6250)
                Case Is <= 280
                    Return Math.Sqrt(35000)
                Case Is <= 560
                    Return Math.Sqrt(156800)
                Case Is <= 1000
                    Return Math.Sqrt(560000)
                Case Is <= 1600
                    Return Math.Sqrt(1600000)
                Case Is <= 2500
                    Return Math.Sqrt(4000000)
                Case Is <= 4000
                    Return Math.Sqrt(10000000)
                Case Is <= 6000
                    Return Math.Sqrt(24000000)
                Case Is <= 8000
                    Return Math.Sqrt(48000000)
                Case Is <= 10000
                    Return Math.Sqrt(80000000)
                ' Diameters above 10000 give 0, and the tolerance formulas then drop the diameter
                ' term.
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblISO_ModuleNormalRange() As Double
        Get
            ' Same geometric-mean banding applied to the normal module; for example, 2 < m ≤ 3.5
            ' gives √7 = 2.646.
            Select Case dblNormalModule
                ' This empty case makes a module of 0.5 or less fall through to the Return 0
                ' below, as does any module above 70.
                Case Is <= 0.5
                Case Is <= 2
                    Return Math.Sqrt(1)
                Case Is <= 3.5
                    Return Math.Sqrt(7)
                Case Is <= 6
                    Return Math.Sqrt(21)
                Case Is <= 10
                    Return Math.Sqrt(60)
                Case Is <= 16
                    Return Math.Sqrt(160)
                Case Is <= 25
                    Return Math.Sqrt(400)
                Case Is <= 40
                    Return Math.Sqrt(1000)
                Case Is <= 70
                    Return Math.Sqrt(2800)
            End Select
            Return 0
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblISO_ModuleNormalRange_2() As Double
        Get
            Select Case dblNormalModule
                ' A separate, finer band table used only by the two radial composite values. A
                ' module under 0.2 or above 70 gives 0, and exactly 0.5 falls into the ≤ 0.8 band
                ' because the first test uses a strict less-than.
                Case Is < 0.2
                Case Is < 0.5
                    Return Math.Sqrt(0.1)
                Case Is <= 0.8
                    Return Math.Sqrt(0.4)
                Case Is <= 1
                    Return Math.Sqrt(0.8)
                Case Is <= 1.5
                    Return Math.Sqrt(1.5)
                Case Is <= 2.5
                    Return Math.Sqrt(3.75)
                Case Is <= 4
                    Return Math.Sqrt(10)
                Case Is <= 6
                    Return Math.Sqrt(24)
                Case Is <= 10
                    Return Math.Sqrt(60)
                Case Is <= 16
                    Return Math.Sqrt(160)
                Case Is <= 25
                    Return Math.Sqrt(400)
                Case Is <= 40
                    Return Math.Sqrt(1000)
                Case Is <= 70
                    Return Math.Sqrt(2800)
            End Select
            Return 0
        End Get
    End Property

    Private Function dblISO_AccuracyGrading(ByVal dblIN As Double) As Double
        Dim intGrade As Short = CShort(Accuracy_Grade_ISO)
        ' Each grade step scales by √2 around grade 5. An enum value of 5 gives a factor of 1, 6
        ' gives 1.414 and 7 gives 2; the input is taken as already being the grade-5 value.
        Return dblIN * 2 ^ (0.5 * (intGrade - 5))
    End Function

    <Category("j Tolerances ISO 1328"), OrderedPropertyGrid.PropertyOrder(10), Description("Sets the ISO 1328 Accuracy Grade for this component.")>
    Public Property Accuracy_Grade_ISO() As ISO1328
        Get
            ' Reads slot 12 without the length check the other slot accessors do, so the array
            ' must already hold at least 13 slots. A zeroed slot gives the enum member whose value
            ' is 0.
            Return CType(m_intStream(12), ISO1328)
        End Get
        Set(ByVal value As ISO1328)
            If Not (m_intStream(12) = value) Then IsDirty = True
            m_intStream(12) = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblISO_FaceWidthRange() As Double
        Get
            ' The face width is compared directly against these band bounds. Widths above 1000
            ' give 0, which removes the face width term from the helix deviation.
            Select Case dblFaceWidth
                Case Is <= 10
                    Return Math.Sqrt(40)
                Case Is <= 20
                    Return Math.Sqrt(200)
                Case Is <= 40
                    Return Math.Sqrt(800)
                Case Is <= 80
                    Return Math.Sqrt(3200)
                Case Is <= 160
                    Return Math.Sqrt(12800)
                Case Is <= 250
                    Return Math.Sqrt(40000)
                Case Is <= 400
                    Return Math.Sqrt(100000)
                Case Is <= 650
                    Return Math.Sqrt(260000)
                Case Is <= 1000
                    Return Math.Sqrt(650000)
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    <Category("j Tolerances ISO 1328"), OrderedPropertyGrid.PropertyOrder(20), Description("Fp")>
    Public ReadOnly Property Reference_Diameter_ISO() As String
        Get
            ' Every ISO string in this category shows "n/a" unless the gear is set to
            ' ISO_1328_1995, while the numeric values behind them are always computed.
            If Gear_Standard = Standards.ISO_1328_1995 Then
                Return Format(dblISORefDiameter, "0.0" & LengthUnits)
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblISO_SinglePitchDeviation_um() As Double
        Get
            ' The diameter band value is square-rooted again here. Example at grade 5 with m = 3
            ' and d = 60: 0.3 × (2.646 + 0.4 × 8.892) + 4 = 5.861, which the half-step rounding
            ' turns into 6.0.
            Return dblISO_Rounding(dblISO_AccuracyGrading(0.3 * (dblISO_ModuleNormalRange + 0.4 * Math.Sqrt(dblISO_RefDiaRange)) + 4))
        End Get
    End Property

    <Category("j Tolerances ISO 1328"), OrderedPropertyGrid.PropertyOrder(30), Description("fpt")>
    Public ReadOnly Property Single_Pitch_Deviation_ISO() As String
        Get
            If Gear_Standard = Standards.ISO_1328_1995 Then
                Return Format(dblISO_SinglePitchDeviation_um, "0.0um")
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Browsable(False)>
    Public Property intNumOfSuccessivePitchesISO() As Short
        Get
            ' CShort narrows the stored Int32, so this value has to fit in a Short.
            Return CShort(m_intStream(13))
        End Get
        Set(ByVal value As Short)
            m_intStream(13) = value
        End Set
    End Property

    <Category("j Tolerances ISO 1328"), OrderedPropertyGrid.PropertyOrder(40), Description("k")>
    Public Property Number_of_Successive_Pitches() As String
        Get
            If Gear_Standard = Standards.ISO_1328_1995 Then
                Return Format(intNumOfSuccessivePitchesISO, "0")
            Else
                Return "n/a"
            End If
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double
            Dim blnValid As Boolean
            ' Text that does not parse leaves the stored count unchanged. Otherwise CShort rounds
            ' the parsed value to the nearest integer, with halves going to the even one.
            Default1.ExtractSimpleValue(value, dblValue, 6, blnValid)
            If blnValid Then
                If Not (intNumOfSuccessivePitchesISO = dblValue) Then IsDirty = True
                intNumOfSuccessivePitchesISO = CShort(dblValue)
            End If
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblISO_CumulativePitchDeviation_um() As Double
        Get
            ' Adds 1.6√((k − 1)·m) to the unrounded single pitch value. With k = 3 in the example
            ' above, 5.861 + 1.6√(2 × 2.646) = 9.541, rounded to 9.5. With k = 1 the term
            ' vanishes, and with k = 0 the root argument is negative, so Math.Sqrt returns NaN.
            Return dblISO_Rounding(dblISO_AccuracyGrading(0.3 * (dblISO_ModuleNormalRange + 0.4 * Math.Sqrt(dblISO_RefDiaRange)) + 4 + 1.6 * Math.Sqrt((intNumOfSuccessivePitchesISO - 1) * dblISO_ModuleNormalRange)))
        End Get
    End Property

    <Category("j Tolerances ISO 1328"), OrderedPropertyGrid.PropertyOrder(41), Description("Fpk")>
    Public ReadOnly Property Cumulative_Pitch_Deviation_ISO() As String
        Get
            If Gear_Standard = Standards.ISO_1328_1995 Then
                Return Format(dblISO_CumulativePitchDeviation_um, "0.0um")
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblISO_TotalCumulativePitchDeviation_um() As Double
        Get
            ' Same example: 0.3 × 2.646 + 1.25 × 8.892 + 7 = 18.91, which rounds to 19.
            Return dblISO_Rounding(dblISO_AccuracyGrading(0.3 * dblISO_ModuleNormalRange + 1.25 * Math.Sqrt(dblISO_RefDiaRange) + 7))
        End Get
    End Property

    <Category("j Tolerances ISO 1328"), OrderedPropertyGrid.PropertyOrder(50), Description("Fp")>
    Public ReadOnly Property Total_Cumulative_Pitch_Deviation_ISO() As String
        Get
            If Gear_Standard = Standards.ISO_1328_1995 Then
                Return Format(dblISO_TotalCumulativePitchDeviation_um, "0.0um")
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblISO_TotalProfileDeviation_um() As Double
        Get
            ' Here the square root is taken of the module band value. Same example: 3.2 × 1.627 +
            ' 0.22 × 8.892 + 0.7 = 7.86, rounded to the nearest half as 8.0.
            Return dblISO_Rounding(dblISO_AccuracyGrading(3.2 * Math.Sqrt(dblISO_ModuleNormalRange) + 0.22 * Math.Sqrt(dblISO_RefDiaRange) + 0.7))
        End Get
    End Property

    <Category("j Tolerances ISO 1328"), OrderedPropertyGrid.PropertyOrder(60), Description("Fa")>
    Public ReadOnly Property Total_Profile_Deviation_ISO() As String
        Get
            If Gear_Standard = Standards.ISO_1328_1995 Then
                Return Format(dblISO_TotalProfileDeviation_um, "0.0um")
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblISO_TotalHelixDeviation_um() As Double
        Get
            ' The face width band value is square-rooted again here. With a width in the 20–40
            ' band, √28.28 = 5.318, and 0.1 × 8.892 + 0.63 × 5.318 + 4.2 = 8.44, which rounds to
            ' 8.5.
            Return dblISO_Rounding(dblISO_AccuracyGrading(0.1 * Math.Sqrt(dblISO_RefDiaRange) + 0.63 * Math.Sqrt(dblISO_FaceWidthRange) + 4.2))
        End Get
    End Property

    <Category("j Tolerances ISO 1328"), OrderedPropertyGrid.PropertyOrder(70), Description("FB")>
    Public ReadOnly Property Total_Helix_Deviation_ISO() As String
        Get
            If Gear_Standard = Standards.ISO_1328_1995 Then
                Return Format(dblISO_TotalHelixDeviation_um, "0.0um")
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblISO_TotalRadialCompositeDeviation_um() As Double
        Get
            ' Uses the finer module table and dblISO_Rounding_2, so results of 10 or less round to
            ' halves and never to tenths.
            Return dblISO_Rounding_2(dblISO_AccuracyGrading(3.2 * dblISO_ModuleNormalRange_2 + 1.01 * Math.Sqrt(dblISO_RefDiaRange) + 6.4))
        End Get
    End Property

    <Category("j Tolerances ISO 1328"), OrderedPropertyGrid.PropertyOrder(80), Description("F""i")>
    Public ReadOnly Property Total_Radial_Composite_Deviation_ISO() As String
        Get
            If Gear_Standard = Standards.ISO_1328_1995 Then
                Return Format(dblISO_TotalRadialCompositeDeviation_um, "0.0um")
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblISO_ToothToToothRadialCompositeDeviation_um() As Double
        Get
            ' Example with m = 3, which gives √10 from the finer table, and d = 60: 2.96 × 3.162 +
            ' 0.01 × 8.892 + 0.8 = 10.25; this is above 10, so it rounds to 10.
            Return dblISO_Rounding_2(dblISO_AccuracyGrading(2.96 * dblISO_ModuleNormalRange_2 + 0.01 * Math.Sqrt(dblISO_RefDiaRange) + 0.8))
        End Get
    End Property

    <Category("j Tolerances ISO 1328"), OrderedPropertyGrid.PropertyOrder(90), Description("f""i")>
    Public ReadOnly Property Tooth_to_Tooth_Radial_Composite_Deviation_ISO() As String
        Get
            If Gear_Standard = Standards.ISO_1328_1995 Then
                Return Format(dblISO_ToothToToothRadialCompositeDeviation_um, "0.0um")
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblISO_RunoutTolerance_um() As Double
        Get
            ' Uses the coarser module table, unlike the radial composite values, but the half-step
            ' rounding. Example: 0.24 × 2.646 + 8.892 + 5.6 = 15.13, which rounds to 15.
            Return dblISO_Rounding_2(dblISO_AccuracyGrading(0.24 * dblISO_ModuleNormalRange + 1 * Math.Sqrt(dblISO_RefDiaRange) + 5.6))
        End Get
    End Property

    <Category("j Tolerances ISO 1328"), OrderedPropertyGrid.PropertyOrder(100), Description("Fr")>
    Public ReadOnly Property Runout_Tolerance_ISO() As String
        Get
            If Gear_Standard = Standards.ISO_1328_1995 Then
                Return Format(dblISO_RunoutTolerance_um, "0.0um")
            Else
                Return "n/a"
            End If
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblISO_Rounding(ByVal dblIN As Double) As Double
        Get
            ' Above 10 rounds to whole microns, 5 to 10 inclusive to halves, and below 5 to
            ' tenths. Math.Round defaults to banker's rounding, so 12.5 gives 12.
            If dblIN > 10 Then
                Return Math.Round(dblIN, 0)
            ElseIf dblIN >= 5 Then
                Return Math.Round(dblIN * 2, 0) / 2
            Else
                Return Math.Round(dblIN * 10, 0) / 10
            End If
        End Get
    End Property

    Public ReadOnly Property dblISO_Rounding_2(ByVal dblIN As Double) As Double
        Get
            ' Same as dblISO_Rounding but without the tenths step: anything of 10 or less rounds
            ' to the nearest half, so 3.27 gives 3.5.
            If dblIN > 10 Then
                Return Math.Round(dblIN, 0)
            Else
                Return Math.Round(dblIN * 2, 0) / 2
            End If
        End Get
    End Property

End Class
