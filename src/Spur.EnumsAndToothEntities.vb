' Defines the Spur gear's enumerations and builds collections of CAD sketch entities (lines, arcs,
' splines) that describe one tooth or tooth space. colToothEntities returns either a closed
' six-entity rack profile from myRackForCAD, or an involute spline plus a root arc about the
' origin built from myDB. colToothEntitiesCrown and LoftSketchesCrowned build the same
' spline-and-arc pair from CreateToothArray with a crown drop. LoftSketchesCrowned also works out
' each lofted sketch's plane offset and helix rotation. colFaceGearSketchEntities builds a
' four-line face-gear space from dblFacePressureAngle, dblFaceSpaceWidth and PointToDiameter. The
' rack, spline-and-root-arc and loft builders set frmGearTrax.blnCreatingModel to True before
' building.
Imports System.ComponentModel
Imports System.Math

Partial Public Class Spur
    Inherits GearTrax.Materials

#Region "  Enumerations "
    ''' <summary>
    ''' Members have no explicit values, so they number from 0 in declaration order (Driver = 0
    ''' through not_defined = 22). Inserting a member shifts the numeric value of every later one.
    ''' </summary>
    Public Enum GearType
        Driver
        Follower
        Idler
        Fixed
        Revolving_Driver
        Revolving_Follower
        Sun_Driver
        Sun_Fixed
        Sun_Follower
        Planet_Fixed
        Planet_Revolving_Follower
        Planet_Follower
        Ring_Gear_Driver
        Ring_Gear_Fixed
        Ring_Gear_Follower
        Cycloid
        Planet_Carrier_Driver
        Planet_Carrier_Follower
        External
        Internal
        Rack
        Face
        not_defined
    End Enum
    ''' <summary>
    ''' The builders below test only Rack, External and Internal. For Face or None, no arc Direction
    ''' is assigned.
    ''' </summary>
    Public Enum ExternalInternalRack
        [External]
        [Internal]
        Rack
        Face
        None
    End Enum

    ''' <summary>
    ''' Implicit values count from 0 in declaration order, so reordering members changes their
    ''' numeric values.
    ''' </summary>
    Public Enum Standards
        Coarse_Pitch_Involute_20deg
        Custom_Coefficients
        Free_Form
        Stub_Involute_20deg
        Coarse_Pitch_Involute_25deg
        Fine_Pitch_Involute_14deg
        Fine_Pitch_Involute_20deg
        Fine_Pitch_Involute_25deg
        DIN_867
        PGT1_Tooth_Form
        PGT2_Tooth_Form
        PGT3_Tooth_Form
        PGT4_Tooth_Form
        BS_436
        British_Standard_Class_A1
        British_Standard_Class_A2_B_and_C
        JIS_B_1701_1973
        ISO_1328_1995
        Fellows_Stub
        Cycloidal
        Company_Standard_1
        Company_Standard_2
        Company_Standard_3
    End Enum
    ''' <summary>
    ''' LoftSketchesCrowned has no branch for None: the ByRef plane offset keeps its incoming value
    ''' and the crown drop stays 0.
    ''' </summary>
    Public Enum Crowning
        None
        Full_Radial
        Half_Radial
        Half_Tapered
    End Enum

    Public Enum Pitches
        Diametral
        Modules
        NonStandard
    End Enum
    Public Enum TeethToPattern
        All
        First_10
        None
    End Enum
    ''' <summary>
    ''' Q_0 through Q_12 take the values 0 through 12, so each member's numeric value equals its
    ''' grade number.
    ''' </summary>
    Public Enum ISO1328
        Q_0
        Q_1
        Q_2
        Q_3
        Q_4
        Q_5
        Q_6
        Q_7
        Q_8
        Q_9
        Q_10
        Q_11
        Q_12
    End Enum
    ''' <summary>
    ''' Values fall into three bands: 3 to 13 for the AGMA_Q grades, 100 plus the grade for
    ''' AGMA_2015 (AGMA_2015_A5 = 105), and 200 plus the grade for AGMA_n (AGMA_7 = 207); none is 0.
    ''' </summary>
    Public Enum AGMA
        none
        AGMA_Q3 = 3
        AGMA_Q4 = 4
        AGMA_Q5 = 5
        AGMA_Q6 = 6
        AGMA_Q7 = 7
        AGMA_Q8 = 8
        AGMA_Q9 = 9
        AGMA_Q10 = 10
        AGMA_Q11 = 11
        AGMA_Q12 = 12
        AGMA_Q13 = 13
        AGMA_2015_A2 = 102
        AGMA_2015_A3 = 103
        AGMA_2015_A4 = 104
        AGMA_2015_A5 = 105
        AGMA_2015_A6 = 106
        AGMA_2015_A7 = 107
        AGMA_2015_A8 = 108
        AGMA_2015_A9 = 109
        AGMA_2015_A10 = 110
        AGMA_2015_A11 = 111
        AGMA_3 = 203
        AGMA_4 = 204
        AGMA_5 = 205
        AGMA_6 = 206
        AGMA_7 = 207
        AGMA_8 = 208
        AGMA_9 = 209
        AGMA_10 = 210
        AGMA_11 = 211
        AGMA_12 = 212
        AGMA_13 = 213
    End Enum
    ''' <summary>
    ''' none is 0 and each DIN_n is set to n, so the numeric value is the grade.
    ''' </summary>
    Public Enum DIN
        none
        DIN_1 = 1
        DIN_2 = 2
        DIN_3 = 3
        DIN_4 = 4
        DIN_5 = 5
        DIN_6 = 6
        DIN_7 = 7
        DIN_8 = 8
        DIN_9 = 9
        DIN_10 = 10
        DIN_11 = 11
        DIN_12 = 12
    End Enum
    ''' <summary>
    ''' Implicit values run from none = 0 through h = 11 in declaration order.
    ''' </summary>
    Public Enum DINAllowanceSeries
        none
        a
        ab
        b
        bc
        c
        cd
        d
        e
        f
        g
        h
    End Enum
    Public Enum ManufacturingMethod
        Hobbing
        Full_Fillet_Radius
    End Enum

    ''' <summary>
    ''' Numbering starts at 1 (A = 1 through D = 4), so the default value 0 of a variable of this
    ''' type matches no named member.
    ''' </summary>
    Public Enum ToothThicknessCode
        A = 1
        B
        C
        D
    End Enum 'ToothThicknessCode
#End Region

#Region "  Class Variables "
#End Region

#Region "  Properties "
    ''' <summary>
    ''' Get builds a fresh collection on every read. blnForDXF reaches only the root-arc myDB call;
    ''' the involute spline always asks myDB for False in that position.
    ''' </summary>
    <Browsable(False), DesignOnly(True)>
    Public Property colToothEntities(dblNotUsed As Double, ByVal blnForDXF As Boolean) As Collection
        Get
            '*************************************************************************************************
            'This procedure sets the properties of the tooth entities
            '*************************************************************************************************

            Dim myLine As New LineCI
            Dim myArc As New ArcByCSECI, myEnd As Double
            Dim mySpline As SplineCI
            myEnd = Me.dblMajorDiameter / 2.0# + 0.02 * Inch

            ' Assigning to the property name sets the value Get returns; the With blocks below add
            ' entities to this new collection.
            colToothEntities = New Collection

            ' The shared flag is raised before any geometry is requested from myRackForCAD or
            ' myDB.
            frmGearTrax.blnCreatingModel = True
            ' The rack profile is a closed chain, each entity starting where the previous one
            ' ends. Starting at (s0, -s1), it runs up the vertical to (s0, s1), along a flank to
            ' (s6, s7), round an arc centred at (s4, s5) to (s8, s9), down a vertical to (s8,
            ' -s9), round the mirrored arc to (s6, -s7), and back to (s0, -s1). The lower half
            ' mirrors the upper about the X axis by negating Y.
            If Me.External_Internal_Rack = GearTrax.Spur.ExternalInternalRack.Rack Then
                With colToothEntities
                    Dim mySketch() As Double = Me.myRackForCAD
                    ' Every X coordinate and both arc Directions are multiplied by myDir. A value
                    ' of -1 would mirror the whole profile about the Y axis while keeping arc
                    ' sense consistent with it.
                    Dim myDir As Double = 1.0#
                    .Add(New LineCI)
                    ' A Collection is 1-based, so .Item(.Count) fetches the entity just added so
                    ' its properties can be set.
                    myLine = .Item(.Count)
                    myLine.Xs = mySketch(0) * myDir
                    myLine.Ys = -mySketch(1)
                    myLine.Xe = mySketch(0) * myDir
                    myLine.Ye = mySketch(1)
                    ' This vertical edge carries the horizontal dimension named ADDENDUM.
                    myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                    myLine.DimensionPartner(0) = 0
                    myLine.DimensionName(0) = "ADDENDUM"
                    ' This is a straight line
                    .Add(New LineCI)
                    myLine = .Item(.Count)
                    myLine.Xs = mySketch(0) * myDir
                    myLine.Ys = mySketch(1)
                    myLine.Xe = mySketch(6) * myDir
                    myLine.Ye = mySketch(7)
                    ' The first flank carries two free length/angle dimensions, FLANKONE and
                    ' FLANKONEANGLE.
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthAngle
                    myLine.DimensionPartner(0) = 0
                    myLine.DimensionName(0) = "FLANKONE"
                    myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthAngle
                    myLine.DimensionPartner(1) = 1
                    myLine.DimensionName(1) = "FLANKONEANGLE"
                    ' This is an arc
                    .Add(New ArcByCSECI)
                    myArc = .Item(.Count)
                    myArc.Xs = mySketch(6) * myDir
                    myArc.Ys = mySketch(7)
                    myArc.Xe = (mySketch(8) * myDir)
                    myArc.Ye = (mySketch(9))
                    myArc.Xc = mySketch(4) * myDir
                    myArc.Yc = mySketch(5)
                    ' Both rack arcs use Direction 1.0 (times myDir) even though the lower arc
                    ' runs from (s8, -s9) back to (s6, -s7).
                    myArc.Direction = 1.0# * myDir
                    myArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Diameter
                    myArc.DimensionOrient(1) = EntitiesCI.DimensionOrient.Tangent
                    myArc.DimensionPartner(1) = 1
                    ' This is a straight line
                    .Add(New LineCI)
                    myLine = .Item(.Count)
                    myLine.Xs = mySketch(8) * myDir
                    myLine.Ys = mySketch(9)
                    myLine.Xe = mySketch(8) * myDir
                    myLine.Ye = -mySketch(9)
                    ' The second vertical edge carries the DEDENDUM dimension and is
                    ' tangent-dimensioned against its neighbour.
                    myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                    myLine.DimensionPartner(0) = 0
                    myLine.DimensionName(0) = "DEDENDUM"
                    myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Tangent
                    myLine.DimensionPartner(1) = 1
                    ' This is an arc
                    .Add(New ArcByCSECI)
                    myArc = .Item(.Count)
                    myArc.Xs = mySketch(8) * myDir
                    myArc.Ys = -mySketch(9)
                    myArc.Xe = mySketch(6) * myDir
                    myArc.Ye = -mySketch(7)
                    myArc.Xc = mySketch(4) * myDir
                    myArc.Yc = -mySketch(5)
                    myArc.Direction = 1.0# * myDir
                    myArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Diameter
                    myArc.DimensionOrient(1) = EntitiesCI.DimensionOrient.Tangent
                    myArc.DimensionPartner(1) = 1
                    ' This is a straight line
                    .Add(New LineCI)
                    myLine = .Item(.Count)
                    myLine.Xs = mySketch(6) * myDir
                    myLine.Ys = -mySketch(7)
                    myLine.Xe = mySketch(0) * myDir
                    myLine.Ye = -mySketch(1)
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthAngle
                    myLine.DimensionPartner(0) = 0
                    myLine.DimensionName(0) = "FLANKTWO"
                    myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Tangent
                    myLine.DimensionPartner(1) = 1
                    myLine.DimensionOrient(2) = EntitiesCI.DimensionOrient.FreeLengthAngle
                    myLine.DimensionPartner(2) = 5
                    myLine.DimensionName(2) = "FLANKTWOANGLE"
                End With
            Else
                ' For external and internal gears the sketch is an involute spline followed by a
                ' root-diameter arc.
                With colToothEntities
                    'Involute Spline
                    .Add(New SplineCI)
                    mySpline = .Item(.Count)
                    ' The spline's points come from myDB at the gear's current Material_Condition
                    ' with both flags False.
                    mySpline.DB = Me.myDB(Me.Material_Condition, False, False)
                    mySpline.Construction = False
                    mySpline.Is2d = True
                    ' A user option decides whether the involute spline is fixed in the CAD sketch
                    ' or left free.
                    If Default1.objOptions.Constrain_Involute_Sketch = True Then
                        mySpline.Restraint(0) = EntitiesCI.Restraints.Fixed
                    Else
                        mySpline.Restraint(0) = EntitiesCI.Restraints.None
                    End If
                    'Root Diameter used for all cases
                    .Add(New ArcByCSECI)
                    myArc = .Item(.Count)
                    ' The root arc runs from (x0, -y0) to (x0, y0) about the origin, symmetric
                    ' about the X axis, with radius sqrt(x0² + y0²).
                    Dim myDB() As Double = Me.myDB(Me.Material_Condition, False, blnForDXF)
                    myArc.Xs = myDB(0)
                    myArc.Ys = -myDB(1)
                    myArc.Xe = myDB(0)
                    myArc.Ye = myDB(1)
                    myArc.Xc = 0#
                    myArc.Yc = 0#
                    ' External gears get Direction -1 and internal gears +1. Face and None fall
                    ' through with no Direction set.
                    Select Case Me.External_Internal_Rack
                        Case GearTrax.Spur.ExternalInternalRack.External
                            myArc.Direction = -1.0#
                        Case GearTrax.Spur.ExternalInternalRack.Internal
                            myArc.Direction = 1.0#
                    End Select
                    ' The arc is dimensioned concentric with partner 0.
                    myArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Concentric
                    myArc.DimensionPartner(0) = 0
                End With
            End If
        End Get
        Set(ByVal Value As Collection)
            ' The value stored here is not used by this Get, which always rebuilds the collection.
            m_colToothEntities = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Builds sketch intIndex (0-based) of intNumOfSketches lofted tooth sketches across the face
    ''' width. It returns the sketch plane's offset through the ByRef myPlaneOffset and fills
    ''' objSketch with a closed spline-plus-arc profile. Every crowned branch divides by
    ''' intNumOfSketches - 1, so at least two sketches are needed.
    ''' </summary>
    Public Sub LoftSketchesCrowned(intIndex As Short, ByRef myPlaneOffset As Double, ByRef objSketch As SketchCI)
        Dim m_colEntities As New Collection
        Dim mySpline As New SplineCI
        Dim myArc As ArcByCSECI = New ArcByCSECI

        Dim myRadialWidth As Double = Me.dblFaceWidth / 2.0
        Dim myCrownDrop As Double
        Select Case Me.Crowning_Type
            Case Crowning.Full_Radial
                'Find out what theta and delta should be
                Dim myTheta As Double = Atan(Me.dblCrowningDrop / myRadialWidth) * 2.0#
                ' The angle steps from θ at index 0 through 0 at the middle index to -θ at the
                ' last. With 5 sketches, delta = θ/2 and the angles are θ, θ/2, 0, -θ/2, -θ, so
                ' the drop is largest at both ends and zero in the middle.
                Dim myDelta As Double = myTheta / ((Me.intNumOfSketches - 1) / 2.0)
                myPlaneOffset = Sin(myTheta - myDelta * intIndex) * Me.dblCrowningRadius
                myCrownDrop = Me.dblCrowningRadius - Cos(myTheta - myDelta * intIndex) * Me.dblCrowningRadius
            Case Crowning.Half_Radial
                ' Crowning applies only in the outer quarters; sketches with ratio from 0.25 to
                ' 0.75 inclusive lie in the flat middle band.
                Dim myRatio As Double = intIndex / (Me.intNumOfSketches - 1)
                If myRatio < 0.25 Then
                    Dim myTheta As Double = Atan(Me.dblCrowningDrop / (myRadialWidth / 2)) * 2.0#
                    ' The angle reaches 0 at ratio 0.25. There the offset is W/4 and the drop 0,
                    ' matching the middle-band formula W/2 - 0.25·W, so the profile is continuous.
                    Dim myDelta As Double = myTheta / ((Me.intNumOfSketches - 1) / 4.0)
                    myPlaneOffset = Sin(myTheta - myDelta * intIndex) * Me.dblCrowningRadius + Me.dblFaceWidth / 4.0
                    myCrownDrop = Me.dblCrowningRadius - Cos(myTheta - myDelta * intIndex) * Me.dblCrowningRadius
                ElseIf myRatio > 0.75 Then
                    Dim myTheta As Double = Atan(Me.dblCrowningDrop / (myRadialWidth / 2)) * 2.0#
                    Dim myDelta As Double = myTheta / ((Me.intNumOfSketches - 1) / 4.0)
                    ' myOffset counts from the centre index. With 9 sketches, index 6 gives
                    ' myOffset 2 and angle 0 (offset -W/4), and index 8 gives myOffset 4 and angle
                    ' -θ.
                    Dim myOffset As Double = intIndex - (Me.intNumOfSketches - 1) / 2.0#
                    myPlaneOffset = Sin(myTheta - myDelta * myOffset) * Me.dblCrowningRadius - Me.dblFaceWidth / 4.0#
                    myCrownDrop = Me.dblCrowningRadius - Cos(myTheta - myDelta * myOffset) * Me.dblCrowningRadius
                Else
                    ' In the flat band the plane offset falls linearly from +W/2 to -W/2 and no
                    ' drop is applied.
                    myPlaneOffset = Me.dblFaceWidth / 2.0# - myRatio * Me.dblFaceWidth
                    myCrownDrop = 0.0#
                End If
            Case Crowning.Half_Tapered
                ' Plane offsets are linear over the face. The drop falls linearly from full at
                ' ratio 0 to zero at 0.25, and rises from zero at 0.75 back to full at the last
                ' sketch.
                Dim myRatio As Double = intIndex / (Me.intNumOfSketches - 1)
                myPlaneOffset = Me.dblFaceWidth / 2.0# - myRatio * Me.dblFaceWidth
                If myRatio < .25 Then
                    myCrownDrop = Me.dblCrowningDrop - Me.dblCrowningDrop * myRatio * 4.0#
                ElseIf myRatio > 0.75 Then
                    Dim myOffset As Double = intIndex - (Me.intNumOfSketches - 1) * 0.75
                    ' With 9 sketches, index 8 gives myOffset 8 - 6 = 2 over a span of 2, so the
                    ' full drop applies; index 6 gives 0.
                    myCrownDrop = Me.dblCrowningDrop * (myOffset / ((Me.intNumOfSketches - 1) * 0.25))
                    myCrownDrop = myCrownDrop + 1.0# - 1.0#
                Else
                    myCrownDrop = 0.0#
                End If
        End Select
        ' mySun1 starts as Nothing and is read afterwards, so CreateToothArray must fill it with
        ' interleaved x, y pairs.
        Dim mySun1() As Double = Nothing
        frmGearTrax.blnCreatingModel = True
        ' The crown drop is handed to the tooth generator. This path always uses maximum material
        ' condition, unlike colToothEntities, which follows Material_Condition.
        Call GearTrax.Formulas.CreateToothArray(Me, mySun1, Me.m_blnPrecise, 0, myCrownDrop, GearTrax.MaterialCondition.Maximum_Material_Condition, False, False)
        '++++++++++++++++++helix+++++++++++++++++++++++++++++++++++
        Dim myCount1 As Short = mySun1.Length
        Dim k As Short
        Dim myHelixAngle As Double
        If Me.isHelical = True Then
            ' The axial offset times tan(helix angle) gives the arc length the tooth shifts along
            ' the pitch circle. Dividing by the circumference and multiplying by 360 converts it
            ' to degrees, e.g. offset 10, 45°, pitch diameter 100 gives 10 / 314.16 · 360 ≈
            ' 11.46°.
            myHelixAngle = myPlaneOffset * Math.Tan(Me.dblHelicalAngle * deg2rad)
            myHelixAngle = myHelixAngle / (Me.dblPitchDiameter * PI) * 360.0#
            ' Right-hand helix
            If Me.Helix_Direction = HelixDirection.Right_Hand Then
                myHelixAngle = -myHelixAngle
            End If

            ' The array is walked as x, y pairs, so it must have even length; each point is
            ' rotated about the origin by the same angle.
            For k = 0 To mySun1.Length - 1 Step 2
                Call RotatePointDBL(mySun1(k + 0), mySun1(k + 1), 0.0#, 0.0#, myHelixAngle)
            Next
        End If
        '^^^^^^^^^^^^end of Helix^^^^^^^^^^^^^^^^
        mySpline.DB = mySun1
        mySpline.Construction = False
        mySpline.Is2d = True
        m_colEntities.Add(mySpline)
        If Default1.objOptions.Constrain_Involute_Sketch = True Then
            mySpline.Restraint(0) = EntitiesCI.Restraints.Fixed
        Else
            mySpline.Restraint(0) = EntitiesCI.Restraints.None
        End If

        ' The arc closes the profile, running from the spline's last point back to its first about
        ' the origin.
        m_colEntities.Add(New ArcByCSECI)
        myArc = m_colEntities.Item(m_colEntities.Count)
        myArc.Xe = mySun1(0)
        myArc.Ye = mySun1(1)
        myArc.Xs = mySun1(mySun1.Length - 2)
        myArc.Ys = mySun1(mySun1.Length - 1)
        myArc.Xc = 0.0#
        myArc.Yc = 0.0#
        Select Case Me.External_Internal_Rack
            Case GearTrax.Spur.ExternalInternalRack.External
                myArc.Direction = -1.0#
            Case GearTrax.Spur.ExternalInternalRack.Internal
                myArc.Direction = 1.0#
        End Select
        myArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Concentric
        myArc.DimensionPartner(0) = 0

        ' Sketch names are 1-based, so index 0 becomes ToothSketch1.
        objSketch.SketchName = "ToothSketch" & (intIndex + 1).ToString
        objSketch.Entities = m_colEntities
    End Sub
    ''' <summary>
    ''' Builds the same spline-plus-root-arc pair as the non-rack branch of colToothEntities, but
    ''' the spline comes from CreateToothArray with crown drop dblDrop at maximum material
    ''' condition. The root arc's end points still come from myDB at Material_Condition.
    ''' </summary>
    <Browsable(False), DesignOnly(True)>
    Public ReadOnly Property colToothEntitiesCrown(dblDrop As Double) As Collection
        Get
            Dim myLine As New LineCI
            Dim myArc As New ArcByCSECI, myEnd As Double
            myEnd = Me.dblMajorDiameter / 2.0# + 0.02 * Inch

            colToothEntitiesCrown = New Collection
            Dim mySpline As SplineCI

            Dim q() As Double = Nothing
            Call GearTrax.Formulas.CreateToothArray(Me, q, Me.m_blnPrecise, 0, dblDrop, GearTrax.MaterialCondition.Maximum_Material_Condition, False, False)

            With colToothEntitiesCrown
                'Involute Spline
                .Add(New SplineCI)
                mySpline = .Item(.Count)
                mySpline.DB = q
                mySpline.Construction = False
                mySpline.Is2d = True
                If Default1.objOptions.Constrain_Involute_Sketch = True Then
                    mySpline.Restraint(0) = EntitiesCI.Restraints.Fixed
                Else
                    mySpline.Restraint(0) = EntitiesCI.Restraints.None
                End If
                '  Root Diameter used for all cases
                .Add(New ArcByCSECI)
                myArc = .Item(.Count)
                Dim myArray() As Double = Me.myDB(Me.Material_Condition, False, False)
                myArc.Xs = myArray(0)
                myArc.Ys = -myArray(1)
                myArc.Xe = myArray(0)
                myArc.Ye = myArray(1)
                myArc.Xc = 0#
                myArc.Yc = 0#
                Select Case Me.External_Internal_Rack
                    Case GearTrax.Spur.ExternalInternalRack.External
                        myArc.Direction = -1.0#
                    Case GearTrax.Spur.ExternalInternalRack.Internal
                        myArc.Direction = 1.0#
                End Select
                myArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Concentric
                myArc.DimensionPartner(0) = 0
            End With
        End Get
    End Property
#Region "  Property Routines procedures and functions  "

    ''' <summary>
    ''' Builds a closed four-line trapezoid symmetric about the Y axis. The edge at Y = -myAddendum
    ''' spans ±x0 and the edge at Y = dblDedendum spans ±x1; the other two lines join them. The X
    ''' half-widths come from the space width and pressure angle at the pitch radius shifted by
    ''' dblOffsetFromPD.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property colFaceGearSketchEntities(
     ByVal dblOffsetFromPD As Double,
     ByVal myAddendum As Double, blnCreatingModelAI As Boolean) As Collection
        Get
            Dim myLineToe As New LineCI
            Dim myLineTop As New LineCI
            Dim myLineHeel As New LineCI
            Dim myLineRoot As New LineCI
            Dim myPts(1, 1) As Double

            ' Working Pressure Angle
            Dim workingPressureAngle As Double
            ' The pressure angle at the offset radius is returned in degrees and converted to
            ' radians here.
            workingPressureAngle = Me.dblFacePressureAngle(dblOffsetFromPD) * deg2rad
            ' Working Space Width
            Dim workingSpaceWidth As Double
            ' The angle is converted back to degrees because dblFaceSpaceWidth applies deg2rad
            ' itself.
            workingSpaceWidth = Me.dblFaceSpaceWidth(dblOffsetFromPD, workingPressureAngle / deg2rad, intFaceGearMateTeeth)

            colFaceGearSketchEntities = New Collection
            myPts(0, 1) = -myAddendum
            ' The half-space width grows by addendum·tan(pa) at one edge and shrinks by
            ' dedendum·tan(pa) at the other, then is projected through PointToDiameter at the
            ' offset pitch radius.
            myPts(0, 0) = PointToDiameter(workingSpaceWidth / 2 + myAddendum * Math.Tan(workingPressureAngle), Me.dblPitchDiameter / 2.0 + dblOffsetFromPD)
            myPts(1, 1) = Me.dblDedendum
            myPts(1, 0) = PointToDiameter(workingSpaceWidth / 2 - Me.dblDedendum * Math.Tan(workingPressureAngle), Me.dblPitchDiameter / 2.0# + dblOffsetFromPD)

            With colFaceGearSketchEntities
                .Add(New LineCI)
                myLineToe = .Item(.Count)
                myLineToe.Xs = -myPts(0, 0)
                myLineToe.Ys = myPts(0, 1)
                myLineToe.Xe = myPts(0, 0)
                myLineToe.Ye = myPts(0, 1)
                .Add(New LineCI)
                myLineTop = .Item(.Count)
                myLineTop.Xs = myPts(0, 0)
                myLineTop.Ys = myPts(0, 1)
                myLineTop.Xe = myPts(1, 0)
                myLineTop.Ye = myPts(1, 1)
                .Add(New LineCI)
                myLineHeel = .Item(.Count)
                myLineHeel.Xs = myPts(1, 0)
                myLineHeel.Ys = myPts(1, 1)
                myLineHeel.Xe = -myPts(1, 0)
                myLineHeel.Ye = myPts(1, 1)
                .Add(New LineCI)
                myLineRoot = .Item(.Count)
                myLineRoot.Xs = -myPts(1, 0)
                myLineRoot.Ys = myPts(1, 1)
                myLineRoot.Xe = -myPts(0, 0)
                myLineRoot.Ye = myPts(0, 1)

                ' The same option that fixes the involute spline fixes or frees all four face-gear
                ' lines together.
                If Default1.objOptions.Constrain_Involute_Sketch = True Then
                    myLineToe.Restraint(0) = EntitiesCI.Restraints.Fixed
                    myLineTop.Restraint(0) = EntitiesCI.Restraints.Fixed
                    myLineHeel.Restraint(0) = EntitiesCI.Restraints.Fixed
                    myLineRoot.Restraint(0) = EntitiesCI.Restraints.Fixed
                Else
                    myLineToe.Restraint(0) = EntitiesCI.Restraints.None
                    myLineTop.Restraint(0) = EntitiesCI.Restraints.None
                    myLineHeel.Restraint(0) = EntitiesCI.Restraints.None
                    myLineRoot.Restraint(0) = EntitiesCI.Restraints.None
                End If
            End With

        End Get
    End Property

    ''' <summary>
    ''' Returns the angle, in degrees, whose cosine is base radius over (pitch radius + offset); the
    ''' factor (r/2)/(r/2) is 1. A base diameter of 93.97 with pitch diameter 100 gives
    ''' acos(46.985/50) = 20° at offset 0 and about 31.3° at offset 5. A radius below the base
    ''' radius pushes the ratio past 1 and Acos returns NaN.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblFacePressureAngle(myFacePlaneOffset As Double) As Double
        Get
            Dim myInvPressureAngle As Double, myRadius As Double
            myRadius = Me.dblBaseDiameter
            Dim dblFacePitchRadius As Double = Me.dblPitchDiameter / 2 + myFacePlaneOffset

            myInvPressureAngle = myRadius / 2 / (dblFacePitchRadius * (myRadius / 2 / (myRadius / 2)))
            Return Acos(myInvPressureAngle) / deg2rad
        End Get
    End Property
    Private Function PointToDiameter(Wrap As Double, myRadius As Double) As Double
        '****************************************************************
        Dim myRad As Double
        ' The 2π factors cancel, leaving Wrap / myRadius, the angle in radians that arc length
        ' Wrap subtends at that radius.
        myRad = Wrap / (myRadius * (PI * 2)) * (PI * 2)
        ' Projects the angle onto a tangent line at myRadius: wrap 5 at radius 50 gives angle 0.1
        ' and a result of about 5.017.
        Return (myRadius * Tan(myRad * 1.00005))
    End Function
    ''' <summary>
    ''' Returns the full space width at the offset pitch radius for a mate of myMateNumberofTeeth
    ''' teeth, with workingPA in degrees. A mate tooth count of 0 makes the mate pitch diameter 0
    ''' and the angle division meaningless.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblFaceSpaceWidth(ByVal myFacePlaneOffset As Double,
                                                ByVal workingPA As Double,
                                                ByVal myMateNumberofTeeth As Short) As Double
        Get
            Dim pitchdiaWOutCoefMate As Double,
                involutePressure As Double,
                involuteMeshPressure As Double, pitchadjustmentcoef As Double, pitchadjustmentangle As Double,
                toothThicknessSetAtOD As Double,
                mateCircularToothThickness As Double, mateToothHalfAngle As Double,
                spaceWidthHalfAngle As Double,
                gageRadius As Double, xGearRadius As Double
            ' The mate pitch diameter comes from myMateNumberofTeeth and this
            ' gear's diametral pitch, in Inch units.
            pitchdiaWOutCoefMate = myMateNumberofTeeth / dblDiametralPitch * Inch
            involutePressure = Inv(dblPressureAngle * deg2rad)
            involuteMeshPressure = Inv(workingPA * deg2rad)
            ' When workingPA equals dblPressureAngle, the tangent of zero makes this adjustment 0.
            pitchadjustmentcoef = Cos((workingPA - dblPressureAngle) * deg2rad) ^ 2 _
            * dblAddModCoefFaceGearMate * (1.0# / dblDiametralPitch) * Tan((workingPA - dblPressureAngle) * deg2rad) * Inch

            ' Dividing by the circumference and multiplying by 2π turns the arc length (quarter
            ' circular pitch less the adjustment) into radians at the mate pitch radius, i.e. arc
            ' / radius.
            pitchadjustmentangle = (dblCirclePitch / 4.0# - pitchadjustmentcoef) / (pitchdiaWOutCoefMate * PI) _
            * (2.0# * PI)
            mateToothHalfAngle = involuteMeshPressure - involutePressure
            spaceWidthHalfAngle = pitchadjustmentangle - mateToothHalfAngle
            ' At equal pressure angles the cosine ratio is 1, the involute difference is 0, and
            ' the thickness at OD and gageRadius are both 0. The result becomes d·tan(CP / (2d));
            ' for d = 2 and CP = 0.3142 that is about 0.157, close to half the circular pitch.
            mateCircularToothThickness = pitchdiaWOutCoefMate * Cos(dblPressureAngle * deg2rad) / 2.0# / Cos(workingPA * deg2rad)
            toothThicknessSetAtOD = mateCircularToothThickness - pitchdiaWOutCoefMate / 2.0#
            gageRadius = toothThicknessSetAtOD * Tan(workingPA * deg2rad)
            xGearRadius = Tan(spaceWidthHalfAngle) * mateCircularToothThickness
            Return (gageRadius + xGearRadius) * 2.0#
        End Get
    End Property
#End Region
End Class
