' Builds the sketch entities and CAD feature sets for the worm side of a worm gear set. Wheel and
' worm geometry comes from temporary Spur objects configured from this set's fields and asked for
' tooth point arrays. Those points are placed into SplineCI, LineCI and ArcByCSECI entities held
' in Collections. The PartCAD properties combine these collections with revolve, bore and keyway
' profiles from other members of the class into PartFeaturesALL sketches and features for the worm
' and two kinds of hob. colWheelToothEntitiesREV3 briefly changes the shared
' Default1.objOptions.Tooth_Creation setting, restores it after the tooth array call, and sets
' frmGearTrax.blnCreatingModel.
#Region " Imports Statements "

Imports System.Math
Imports System.ComponentModel

#End Region

Partial Public Class WormGearSet
    Inherits GearTrax.Materials

    ''' <summary>
    ''' Hub side index: 1 and 2 are the wheel's sides, and Side2 in a bore or keyway call means the
    ''' worm.
    ''' </summary>
    Enum GearSide
        ''' <summary>
        ''' Center is 0, Side1 is 1 and Side2 is 2; colToothEntitiesNonEnveloping uses these values
        ''' to copy dblHubDiameterSide entries one index at a time.
        ''' </summary>
        Center
        Side1
        Side2
    End Enum

#Region "....... Level 2 Level 2 Level 2 Level 2 Level  Others Level 2 Level 2 Level 2 Level 2 Level 2 Level 2 "


    ''' <summary>
    ''' Returns a collection holding one fixed 3D spline for a wheel tooth section swung AngleDeg
    ''' about the worm axis, and fills myPlanePoints with three points for that section. blnPass is
    ''' False and Nothing is returned when the tooth array is missing, holds fewer than 9 values, or
    ''' any step throws; otherwise blnPass is True. The wheel's addendum modification is recomputed
    ''' for the given angle, so each angle yields a differently sized tooth.
    ''' </summary>
    Public Function colWheelToothEntitiesREV3(ByVal AngleDeg As Single, ByRef myPlanePoints As System.Array, ByVal myDrop As Double, ByRef blnPass As Boolean, ByRef myDB() As Double) As Collection

        ' True center distance REV3
        ' Before polar correction
        Dim ArrayPreCorrection(2, 2) As Double

        ' Any exception below is caught and reported only through blnPass = False and a Nothing
        ' result.
        Try
            ' Temporary wheel built with custom coefficients copied from this set, so its tooth
            ' array can be computed without touching the set's own values.
            Dim mySpurGear As New Spur("Temp")
            mySpurGear.Units = Units
            mySpurGear.Gear_Standard = Spur.Standards.Custom_Coefficients
            mySpurGear.dblPressureAngle = dblPressureAngle
            mySpurGear.dblAddendumCoef = dblAddendumCoef
            mySpurGear.dblClearanceCoef = dblClearanceCoef
            mySpurGear.dblDiametralPitch = dblDiametralPitch
            mySpurGear.intNumberOfTeeth = CInt(intNumberOfTeeth)
            mySpurGear.dblAddModCoef = dblAddModCoef_Wheel
            mySpurGear.dblBacklash = dblBacklashGear

            ' Worm as an involute gear mating with a long gear

            Dim mySpurWorm As New Spur("1000")
            ' The worm is modelled as a 1000-tooth spur gear with the same pitch and coefficients,
            ' giving it a profile close to a rack for mating with the wheel.
            mySpurWorm.Units = Units
            mySpurWorm.Gear_Standard = Spur.Standards.Custom_Coefficients
            mySpurWorm.dblPressureAngle = dblPressureAngle
            mySpurWorm.dblAddendumCoef = dblAddendumCoef
            mySpurWorm.dblClearanceCoef = dblClearanceCoef
            mySpurWorm.dblDiametralPitch = dblDiametralPitch

            mySpurWorm.dblDiametralPitch = dblDiametralPitch
            mySpurWorm.intNumberOfTeeth = 1000
            mySpurWorm.dblAddModCoef = dblAddModCoef_Worm
            mySpurWorm.dblBacklash = dblBacklashWorm

            ' CTC and CTS place the worm pitch-circle point at AngleDeg relative to the wheel
            ' axis, and CTT is its distance from that axis. With center distance 3, worm pitch
            ' diameter 2 and AngleDeg 90: CTC = 3, CTS = 1, CTT = 3.162; at AngleDeg 0, CTC = 2
            ' and CTT = 2.
            Dim CTC As Double = Me.dblCenterDistance - Me.dblWormPitchDiameter / 2 * Cos(AngleDeg * (PI / 180))
            Dim CTS As Double = Me.dblWormPitchDiameter / 2 * Sin(AngleDeg * (PI / 180))
            Dim CTT As Double = Sqrt(CTC ^ 2 + CTS ^ 2)
            Dim AxialAdvance As Double = 0


            ' AxialAdvance is the axial advance of the thread over AngleDeg, scaled by (worm pitch diameter
            ' + wheel addendum modification) / worm pitch diameter and signed by hand; lead 0.5 at
            ' 90 degrees with no modification gives 0.125.
            If Me.Direction_Gear = Direction.Right_Hand Then
                AxialAdvance = Me.dblWormLead * (AngleDeg / 360) * ((dblWormPitchDiameter + Me.dblAddendumModificationWheel) / dblWormPitchDiameter)
            Else
                AxialAdvance = -Me.dblWormLead * (AngleDeg / 360) * ((dblWormPitchDiameter + Me.dblAddendumModificationWheel) / dblWormPitchDiameter)
            End If

            Dim CenterDistance As Double = (Sqrt(CTT ^ 2 + AxialAdvance ^ 2) - dblPitchDiameter / 2) / 2
            Dim tmpLine As New LineCI
            Dim tmpArc As New ArcByCSECI
            Dim tmpSpline As New SplineCI
            Dim tmpColection As New Collection
            Dim i As Int16
            Dim mbrPositive As Double
            ' Passes AngleDeg in radians, the center distance and the worm pitch radius to the
            ' oblique-triangle solver; MyAddendum adds the result to the 1000-tooth worm's pitch
            ' radius.
            Dim TrueAddendumModificationWorm = Formulas.ObliqueTriangleSolvecGivenCab(AngleDeg * (PI / 180), Me.dblCenterDistance, Me.dblWormPitchDiameter / 2)
            Dim MyAddendum As Double = mySpurWorm.dblPitchDiameter / 2 + TrueAddendumModificationWorm


            mySpurWorm.dblAddModCoef = dblAddModCoef_Worm
            ' The value from TestCenterDistance for the two gears and MyAddendum is offset by the
            ' wheel's own coefficient and written back into mySpurGear, so the tooth array below
            ' reflects the angle-dependent modification.
            Dim TrueAddendumModificationWheel = Formulas.TestCenterDistance(mySpurGear, mySpurWorm, MyAddendum)
            TrueAddendumModificationWheel = TrueAddendumModificationWheel + dblAddModCoef_Wheel

            mySpurGear.dblAddModCoef = TrueAddendumModificationWheel

            ' The flag is set here and is not cleared anywhere in this method.
            frmGearTrax.blnCreatingModel = True
            ' Keeps the user's tooth creation option so it can be put back right after
            ' CreateToothArray; Legacy_Full_Involute is replaced by With_Splines for that one call
            ' only.
            Dim myToothJoint As Options.enmToothCreation = Default1.objOptions.Tooth_Creation
            If Default1.objOptions.Tooth_Creation = Options.enmToothCreation.Legacy_Full_Involute Then
                Default1.objOptions.Tooth_Creation = Options.enmToothCreation.With_Splines
            End If
            Dim myGearRoot() As Double = Nothing
            ' Fills myGearRoot with a flat list of value pairs at maximum material condition using
            ' myDrop; the loops below read even indexes as radial distances and odd indexes as the
            ' lateral coordinate.
            Formulas.CreateToothArray(mySpurGear, myGearRoot, False, 0, myDrop, MaterialCondition.Maximum_Material_Condition, False, False)
            Default1.objOptions.Tooth_Creation = myToothJoint
            ' A missing array, or one with fewer than 9 values (under five points), cannot form
            ' the spline, so failure is reported through blnPass.
            If myGearRoot Is Nothing Then
                blnPass = False
                Return Nothing
            End If
            If myGearRoot.Length < 9 Then
                blnPass = False
                Return Nothing
            End If

            blnPass = True

            ' Each 2-value point becomes an x, y, z triple, so the size is 1.5 times the source
            ' length; a 10-value array gives upper bound 14, that is 15 slots for five points.
            Dim SplineArray1(CInt(myGearRoot.Length * 1.5 - 1)) As Double

            Dim indexsplineArray As Int16 = 0

            ' GearHand mirrors the lateral coordinate for a left-hand set.
            Dim GearHand As Int16 = 1
            If Me.Direction_Gear = Direction.Left_hand Then GearHand = -1

            ' Rescale all lock values
            For i = 1 To myGearRoot.Length - 1 Step 2
                ' Only odd indexes are divided by the cosine of the worm helix angle; at 60
                ' degrees the cosine is 0.5, so a lateral value of 0.1 becomes 0.2.
                myGearRoot(i + 0) = myGearRoot(i + 0) / System.Math.Cos(dblWormHelixAngle * (PI / 180))
            Next

            ' mbrPositive is how far the first point sits beyond the wheel outside radius; adding
            ' it in CenterToAngle shifts the whole section so the first point lands exactly on
            ' that radius. A first value of 2.55 with outside radius 2.5 gives 0.05.
            mbrPositive = myGearRoot(0) - (dblPitchDiameter / 2 + dblAddendum)
            For i = 0 To myGearRoot.Length - 2 Step 2
                ' CenterToAngle is the point's distance from the worm axis, which lies at y =
                ' -dblCenterDistance. The next lines swing the point by AngleDeg about that axis:
                ' y = -dblCenterDistance + CenterToAngle·cos, z = CenterToAngle·sin. At AngleDeg 0
                ' the point sits at y = -(radial value - mbrPositive), z = 0.
                Dim CenterToAngle As Double = Me.dblCenterDistance - myGearRoot(i) + mbrPositive
                ' x combines the thread's axial advance at this angle with the hand-signed lateral
                ' coordinate.
                SplineArray1(indexsplineArray + 0) = AxialAdvance + myGearRoot(i + 1) * GearHand
                SplineArray1(indexsplineArray + 1) = -(Me.dblCenterDistance - CenterToAngle * Cos(AngleDeg * (PI / 180)))
                SplineArray1(indexsplineArray + 2) = CenterToAngle * Sin(AngleDeg * (PI / 180))
                indexsplineArray = indexsplineArray + 3
            Next

            ' Rows are the first spline point, the worm axis point at this axial advance, and the
            ' last spline point; the caller receives them through myPlanePoints.
            ArrayPreCorrection(0, 0) = SplineArray1(0)
            ArrayPreCorrection(0, 1) = SplineArray1(1)
            ArrayPreCorrection(0, 2) = SplineArray1(2)
            ArrayPreCorrection(1, 0) = AxialAdvance
            ArrayPreCorrection(1, 1) = -Me.dblCenterDistance
            ArrayPreCorrection(1, 2) = 0
            ' Index of the last x, y, z triple in SplineArray1.
            indexsplineArray = SplineArray1.Length - 3
            ArrayPreCorrection(2, 0) = SplineArray1(indexsplineArray + 0)
            ArrayPreCorrection(2, 1) = SplineArray1(indexsplineArray + 1)
            ArrayPreCorrection(2, 2) = SplineArray1(indexsplineArray + 2)
            myPlanePoints = ArrayPreCorrection

            ' VB Collection indexes start at 1, so Count fetches the spline just added; its DB is
            ' the 3D point list, and it is fixed in the sketch.
            tmpColection.Add(New SplineCI)
            tmpSpline = tmpColection(tmpColection.Count)
            tmpSpline.DB = SplineArray1
            tmpSpline.Construction = False
            tmpSpline.Is2d = False
            tmpSpline.Restraint(0) = EntitiesCI.Restraints.Fixed

            Return tmpColection

        Catch ex As Exception
            blnPass = False
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Returns four lines forming a closed rectangle in the revolve sketch, spanning -dblMidPlane
    ''' to +dblMidPlane axially and the axis to the outside radius radially. The rectangle is
    ''' shifted by SideCorrection when myAP joins this part to a side of another component. When
    ''' myAP or its parent is Nothing, or the mate type is neither joined side, the shift stays 0.
    ''' </summary>
    Public ReadOnly Property colRevolveNonEnveloping(ByVal myAP As AssyPosition) As Collection
        Get
            ' ----- Provides a geometric entities to be used as an axial revolution to cut a hub from a Gear

            Dim sngInch As Single = Inch
            Dim TempLine As LineCI
            Dim colTemp As Collection

            ' Extra Hub Info for the assembly side
            Dim SideCorrection As Double
            If Not myAP Is Nothing Then
                If myAP.objComponentParent IsNot Nothing Then
                    ' The parent is held as Object, so dblMidPlane, Inch, dblHubDiameterSide and
                    ' dblHubProjectionSide are resolved on it at run time.
                    Dim TempComponent As Object = myAP.objComponentParent
                    If myAP.intMateType = MateType.Joined_Part_Side_1 Or myAP.intMateType = MateType.Joined_Part_Side_2 Then
                        If myAP.intMateType = MateType.Joined_Part_Side_2 Then
                            Dim dblHubProjectionSide2 As Double = 0
                            If TempComponent.dblHubDiameterSide(1) > 0 Then dblHubProjectionSide2 = TempComponent.dblHubProjectionSide(1)
                            ' Parent values are converted to this part's units by dividing by the
                            ' parent's Inch and multiplying by this part's Inch; a parent mid
                            ' plane of 0.5 with parent Inch 1 and this Inch 25.4 contributes 12.7.
                            ' The parent's hub projection at index 1 is added only when its hub
                            ' diameter at that index is positive.
                            SideCorrection = (dblMidPlane + (TempComponent.dblMidPlane / TempComponent.Inch) * Inch) + (dblHubProjectionSide2 / TempComponent.Inch) * Inch
                        Else
                            Dim dblHubProjectionSide1 As Double = 0
                            If TempComponent.dblHubDiameterSide(2) > 0 Then dblHubProjectionSide1 = TempComponent.dblHubProjectionSide(2)
                            ' Side 1 uses the parent's index 2 hub and negates the whole offset,
                            ' so the rectangle moves the opposite way.
                            SideCorrection = -((dblMidPlane + TempComponent.dblMidPlane / TempComponent.Inch * Inch) + dblHubProjectionSide1 / TempComponent.Inch * Inch)
                        End If
                    End If
                End If
            End If

            ' Half-width and outside radius of the rectangle: a mid plane of 0.5 and a pitch
            ' radius plus addendum of 2.5 give a profile 1.0 wide and 2.5 tall.
            Dim CutTempX As Double = dblMidPlane
            Dim CutOD As Double = (dblPitchDiameter / 2 + dblAddendum)
            ' CutTempY is 0, so the rectangle's bottom edge sits on y = 0.
            Dim CutTempY As Double = 0
            Dim CutOR As Double = dblFaceWidth

            ' Like a spur gear, this collection catches the Revolve information
            TempLine = New LineCI
            colTemp = New Collection
            colTemp.Add(New LineCI)
            TempLine = colTemp.Item(colTemp.Count)
            ' Side1 edge runs vertically from y = 0 up to the outside radius, with its dimension
            ' placed at half the offsets.
            TempLine.Xs = -CutTempX + SideCorrection
            TempLine.Ys = CutTempY
            TempLine.Xe = -CutTempX + SideCorrection
            TempLine.Ye = CutOD
            TempLine.Restraint(0) = EntitiesCI.Restraints.Vertical
            TempLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
            TempLine.DimensionPartner(0) = 0
            TempLine.DimensionName(0) = "Side1"
            TempLine.DimX(0) = CutTempY / 2
            TempLine.DimY(0) = CutTempX / 2

            colTemp.Add(New LineCI)
            ' Top edge at the outside radius, dimensioned vertically as OutsideRadius.
            TempLine = colTemp.Item(colTemp.Count)
            TempLine.Xs = -CutTempX + SideCorrection
            TempLine.Ys = CutOD
            TempLine.Xe = CutTempX + SideCorrection
            TempLine.Ye = CutOD
            TempLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
            TempLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
            TempLine.DimensionPartner(0) = 0
            TempLine.DimensionName(0) = "OutsideRadius"
            TempLine.DimX(0) = CutTempX * 2
            TempLine.DimY(0) = CutOD * 2

            colTemp.Add(New LineCI)
            TempLine = colTemp.Item(colTemp.Count)
            ' Side2 edge runs back down at +CutTempX, mirroring Side1.
            TempLine.Xs = CutTempX + SideCorrection
            TempLine.Ys = CutOD
            TempLine.Xe = CutTempX + SideCorrection
            TempLine.Ye = CutTempY
            TempLine.Restraint(0) = EntitiesCI.Restraints.Vertical
            TempLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
            TempLine.DimensionName(0) = "Side2"
            TempLine.DimX(0) = CutTempY / 2
            TempLine.DimY(0) = -CutTempX / 2

            colTemp.Add(New LineCI)
            TempLine = colTemp.Item(colTemp.Count)
            ' Bottom edge closes the loop back to the Side1 start and carries a second, Fixed
            ' restraint that anchors the profile.
            TempLine.Xs = CutTempX + SideCorrection
            TempLine.Ys = CutTempY
            TempLine.Xe = -CutTempX + SideCorrection
            TempLine.Ye = CutTempY
            TempLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
            TempLine.Restraint(1) = EntitiesCI.Restraints.Fixed

            If CutTempY > 0 Then
                TempLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
                TempLine.DimensionPartner(0) = -1
                TempLine.DimensionName(0) = "Bore"
                TempLine.DimX(0) = -CutTempY
                TempLine.DimY(0) = CutTempX * 2
            End If
            Return colTemp
        End Get
    End Property


#End Region


#Region " Database Code "

    ''' <summary>
    ''' Returns a collection holding a 2D tooth spline and a closing arc. Both come from a Free_Form
    ''' helical Spur that copies the wheel's pitch, angles, tooth sizes, bore, hubs, keyway and
    ''' mounting settings. For the Duplex_Worm_Helical system the spline joins halves of two
    ''' profiles computed at slightly different modules; otherwise it is the single profile at
    ''' maximum material condition.
    ''' </summary>
    Public ReadOnly Property colToothEntitiesNonEnveloping(ByVal dblNotUsed As Double, ByVal blnForDXF As Boolean) As Collection
        Get

            Dim mySketchLine As New LineCI
            Dim myArc As New ArcByCSECI
            Dim mySpline As SplineCI = Nothing

            Const myTol As Double = 0.02
            Dim ToothThicknessMod = (dblPinDiameter / 2 + dblAddendum + myTol * Inch)

            ' DB Has a split Multiple spline and multiple arcs
            Dim mySplineCollection As New Collection
            ' The spline is added first, so it is item 1 and the arc later becomes item 2.
            mySplineCollection.Add(New SplineCI)
            mySpline = mySplineCollection.Item(mySplineCollection.Count)
            ' ********** THIS IS THE ASSIGNMENT THAT IS IMPORTANT ********************

            ' Compute the points
            Dim mySpur As Spur = New Spur("NonEnveloping")
            mySpur.Units = Units
            mySpur.Gear_Standard = Spur.Standards.Free_Form
            mySpur.intNumberOfTeeth = Me.intNumberOfTeeth
            mySpur.dblFaceWidth = Me.dblFaceWidth
            mySpur.dblHelicalAngle = Me.dblWormHelixAngle
            mySpur.dblNormalPitch = Me.dblDiametralPitchNormal
            mySpur.dblNormalPressureAngle = Me.dblNormalPressureAngle
            mySpur.dblPitchDiameter = Me.dblPitchDiameter
            mySpur.Helix_Direction = CType(Me.Direction_Gear, HelixDirection)
            mySpur.dblBacklash = dblBacklashGear

            ' Full radial crowning uses the set's crowning drop, converted to text by CStr.
            mySpur.Crowning_Type = GearTrax.Spur.Crowning.Full_Radial
            mySpur.Crowning_Drop = CStr(Me.dblCrowningDrop)

            mySpur.dblAddendum = dblAddendum
            mySpur.dblDedendum = Me.dblDedendumGear
            mySpur.dblToothThickness = dblToothThickness
            mySpur.dblFilletRadius = dblFilletRadius

            ' The bore, the hub diameters by GearSide index and, for a Non_Standard keyway, the
            ' key depth and width are carried over; other keyway kinds copy only Keyway and
            ' Keyway_Position.
            mySpur.dblBore(mySpur) = Me.dblBore(Me)
            mySpur.dblBoreChamfer = dblBoreChamfer

            mySpur.dblHubDiameterSide(GearSide.Center) = Me.dblHubDiameterSide(GearSide.Center)
            mySpur.dblHubDiameterSide(GearSide.Side1) = Me.dblHubDiameterSide(GearSide.Side1)
            mySpur.dblHubDiameterSide(GearSide.Side2) = Me.dblHubDiameterSide(GearSide.Side2)

            mySpur.Keyway = Me.Keyway
            mySpur.Keyway_Position = Me.Keyway_Position
            Select Case Me.Keyway
                Case HubBore.BoreKeyway.Non_Standard
                    mySpur.dblKeyDepthE = Me.dblKeyDepthE
                    mySpur.dblKeyWidthD = Me.dblKeyWidthD
                Case Else
            End Select

            mySpur.Mounting_Split_Taper_Bushing = Me.Mounting_Split_Taper_Bushing
            mySpur.Mounting_Bushing_Side = Me.Mounting_Bushing_Side
            mySpur.Standard_set_screw = Me.Standard_set_screw

            If Me.Enveloping_System = Enveloping.Duplex_Worm_Helical Then
                ' Bevelgear worm uses three gear creation to achieve a 2 side backlash
                ' The side one and side two are worked out using the Spur tooth database subroutines
                ' to keep code foot print low by using existing code.

                ' Set the new features
                Dim MyNominalModule = Me.dblModule
                ' Major and minor diameters are read before the module changes and reassigned
                ' after each change, so only the module differs between the two profiles.
                Dim MyOutsideDiameter As Double = mySpur.dblMajorDiameter
                Dim MyInsideDiameter As Double = mySpur.dblMinorDiameter

                ' The module is made 1% smaller, then 1% larger: a module of 2 gives 1.98 and
                ' 2.02. Recalculate is set after each change and before myDB is read.
                mySpur.dblModule = MyNominalModule - (MyNominalModule * 0.01) ' Make it loose
                mySpur.dblMajorDiameter = MyOutsideDiameter
                mySpur.dblMinorDiameter = MyInsideDiameter
                mySpur.Recalculate = True ' Creates a negative doubleset to the worm wheel has backlash
                Dim myDB1() As Double = mySpur.myDB(MaterialCondition.Maximum_Material_Condition, False, False)

                mySpur.dblModule = MyNominalModule + (MyNominalModule * 0.01) ' Make it loose
                mySpur.dblMajorDiameter = MyOutsideDiameter
                mySpur.dblMinorDiameter = MyInsideDiameter
                mySpur.Recalculate = True
                Dim myDB2() As Double = mySpur.myDB(MaterialCondition.Maximum_Material_Condition, False, False)

                ' Reset the new features
                mySpur.dblModule = MyNominalModule
                ' The nominal module and diameters are put back and recalculated, leaving mySpur
                ' in its nominal state.
                mySpur.dblMajorDiameter = MyOutsideDiameter
                mySpur.dblMinorDiameter = MyInsideDiameter
                mySpur.Recalculate = True

                ' Create the spline
                ' Call to the database subroutines first ******** Side 1 ******
                Dim intArrayCounter As Int16
                Dim myParentDB() As Double
                ' Allocate the array
                ReDim myParentDB(myDB1.Length / 2 - 1)
                ' The combined array takes the first half of myDB1 and the second half of myDB2.
                ' With two 20-value arrays, values 0–9 come from the smaller-module profile and
                ' 10–19 from the larger one.
                For i As Int16 = 0 To CType(myDB1.Length / 2 - 1, Int16) ' Add more to the array
                    myParentDB(intArrayCounter) = myDB1(i)
                    intArrayCounter = CType(intArrayCounter + 1, Int16)
                Next
                ' ReDim Preserve grows the array by half of myDB2 while keeping the values already
                ' copied; intArrayCounter continues from where the first loop stopped.
                ReDim Preserve myParentDB((myParentDB.Length + myDB2.Length / 2) - 1)
                For i As Int16 = CType(myDB2.Length / 2, Int16) To CType(myDB2.Length - 1, Int16) ' Add more to the array
                    myParentDB(intArrayCounter) = myDB2(i)
                    intArrayCounter = CType(intArrayCounter + 1, Int16)
                Next
                mySpline.DB = myParentDB ' Compute the spline from the points of a database array
                mySpline.Construction = False
                mySpline.Is2d = True
            Else
                ' Recalculate is set before myDB is read, as in the duplex branch.
                mySpur.Recalculate = True
                mySpline.DB = mySpur.myDB(MaterialCondition.Maximum_Material_Condition, False, False)
                mySpline.Construction = False
                mySpline.Is2d = True
            End If
            ' The Constrain_Involute_Sketch option decides whether the spline is fixed or left
            ' free.
            If Default1.objOptions.Constrain_Involute_Sketch = True Then
                mySpline.Restraint(0) = EntitiesCI.Restraints.Fixed
            Else
                mySpline.Restraint(0) = EntitiesCI.Restraints.None
            End If

            mySplineCollection.Add(New ArcByCSECI)
            myArc = mySplineCollection.Item(mySplineCollection.Count)

            ' The duplex arc joins the first and last points of the combined spline about the
            ' origin, with Direction 1.
            If Me.Enveloping_System = Enveloping.Duplex_Worm_Helical Then
                ' Assumes the worm always starts with a positive starting point and ends with a positive root point
                myArc.Xs = mySpline.DB(0)
                myArc.Ys = mySpline.DB(1)
                myArc.Xe = mySpline.DB(mySpline.DB.Length - 2)
                myArc.Ye = mySpline.DB(mySpline.DB.Length - 1)
                ' The center has to be at the sketch center or how would you ever make
                ' a worm?
                myArc.Xc = 0
                myArc.Yc = 0
                myArc.Direction = 1

            Else

                ' Grab the center points
                Dim myDB() As Double = mySpur.myDB(MaterialCondition.Maximum_Material_Condition, False, False)
                ' Assumes the worm always starts with a positive starting point and ends with a positive root point
                myArc.Xs = myDB(0)
                ' The non-duplex arc mirrors the profile's first point across the x axis about the
                ' origin. A first point of (2.5, 0.3) gives an arc from (2.5, -0.3) to (2.5, 0.3),
                ' with Direction -1 and a concentric dimension.
                myArc.Ys = -myDB(1)
                myArc.Xe = myDB(0)
                myArc.Ye = myDB(1)
                myArc.Xc = 0
                myArc.Yc = 0
                myArc.Direction = -1
                myArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Concentric
                myArc.DimensionPartner(0) = 0

            End If


            ' Item 1 is the spline and item 2 the arc.
            Return mySplineCollection

        End Get
    End Property

#End Region

#Region " CAD Models and Decisions "

#Region " Worm Models.............. "

    ''' <summary>
    ''' Hidden from property browsing; assembles the worm part. It builds a 360 degree revolved
    ''' blank on the x axis, a thread cut chosen by Enveloping_System, and a circular thread
    ''' pattern. It also adds the bore, keyway and auxiliary sketches. Single and non-enveloping
    ''' worms cut the thread along a helix, while duplex and double enveloping worms use guide curve
    ''' sets instead.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property PartCADWorm() As PartFeaturesALL
        Get
            ' ----- Provides a doubleset of CAD doubletructions to create a

            ' Rev 2022 or higher adds to # 7 a method for drawing the worm in the cavity mode.

            Dim myAngle As Single = 360

            Dim myPart As New PartFeaturesALL

            ' Most of this model calls on the base gear
            myPart.Units = Me.Inch
            myPart.PartName = strName & ".Worm"

            ' ----- Revolve Feature
            Dim mySketchLine As New LineCI

            ' Fixed construction line from (0, 0) to (1, 0); the same axis object serves both the
            ' base revolve and the taper bore revolve.
            mySketchLine.Xs = 0
            mySketchLine.Ys = 0
            mySketchLine.Xe = 1
            mySketchLine.Ye = 0
            mySketchLine.Construction = True
            mySketchLine.Restraint(0) = EntitiesCI.Restraints.Fixed

            myPart.SketchRevolveBase.Axis = mySketchLine
            myPart.TaperBoreRevolve.Axis = mySketchLine

            myPart.SketchRevolveBase.Name = strName
            myPart.SketchRevolveBase.Degrees = myAngle
            myPart.SketchRevolveBase.IsCut = False

            ' Double enveloping uses its own throated revolve profile, and the other three systems
            ' share colRevolveWorm; any other value assigns no entities here.
            If Me.Enveloping_System = Enveloping.Single_Enveloping Or Me.Enveloping_System = Enveloping.Non_Enveloping Then
                myPart.SketchRevolveBase.SketchCI.Entities = Me.colRevolveWorm
            ElseIf Me.Enveloping_System = Enveloping.Duplex_Worm_Helical Then
                myPart.SketchRevolveBase.SketchCI.Entities = Me.colRevolveWorm
            ElseIf Me.Enveloping_System = Enveloping.Double_Enveloping Then
                myPart.SketchRevolveBase.SketchCI.Entities = Me.colRevolveWormDoubleEnveloping
            End If

            myPart.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            myPart.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & strName         'Save it for later
            myPart.HelicalGearTooth.HelixPlaneName = "HelixPlane" & strName


            If Me.Enveloping_System = Enveloping.Single_Enveloping Or Me.Enveloping_System = Enveloping.Non_Enveloping Then
                With myPart.WormHelix
                    .StartPlane = PartFeaturesALL.PlanesCI.Front
                    .dblHelixDiameter = Me.dblWormPitchDiameter
                    ' nShift rounds half the worm length, counted in leads, plus one to a whole
                    ' number, so the helix start plane is a whole number of leads from center and
                    ' lies beyond the worm's half length. Length 3 and lead 0.8 give 2.875,
                    ' rounded to 3, for an offset of 2.4.
                    Dim nShift As Short = CShort(Me.dblWormLength / 2 / Me.dblWormLead + 1)
                    .dblPlaneOffset = nShift * Me.dblWormLead
                    .HelixPlane = PartFeaturesALL.PlanesCI.WormHelixPlane
                    .HelixName = "GearHelix" & strName
                    .dblWormLead = Me.dblWormLead
                    .dblWormLead = Me.dblWormLead
                    .Reversed = True
                    .FlipPlaneDirection = False
                    ' The helix turns clockwise for a right-hand set and counterclockwise
                    ' otherwise.
                    If Me.Direction_Gear = Direction.Right_Hand Then
                        .Clockwise = True
                    Else
                        .Clockwise = False
                    End If

                    ' You should always center a worm off center vertically and loft the multiple threads
                    .SketchName = "SketchHelix" & strName
                    .intWormThreads = Me.intThreads ' Possible multiple threads

                    .CutName = "ToothCut" & strName
                    .IsCut = True
                    ' The thread profile comes from colWormToothEntities(True) sketched on the Top
                    ' plane and is cut along the helix.
                    .SketchCI.Entities = Me.colWormToothEntities(True)
                    .SketchCI.SketchName = "SketchTooth" & strName
                    .SketchCI.Plane = PartFeaturesALL.PlanesCI.Top
                    .ToothPlaneName = "ToothPlane" & strName
                    .HelixPlaneName = "HelixPlane" & strName
                End With
            ElseIf Me.Enveloping_System = Enveloping.Duplex_Worm_Helical Then
                ' Duplex and double enveloping worms take a guide curve set, marked as a cut, in
                ' place of the helix feature.
                myPart.GuideCurveSet = Me.colWormGuideCurvesDuplex
                myPart.GuideCurveSet.Name = "GuideCurveDuplex"
                myPart.GuideCurveSet.IsCut = True
            ElseIf Me.Enveloping_System = Enveloping.Double_Enveloping Then
                myPart.GuideCurveSet = Me.colWormGuideCurvesDoubleEnveloping
                myPart.GuideCurveSet.Name = "GuideCurveDE"
                myPart.GuideCurveSet.IsCut = True
            End If



            myPart.SketchExtrudeTooth.Name = "ToothExtrudeCut"


            myPart.Pattern.Name = "PatternThread" & strName
            myPart.Pattern.Plane = PartFeaturesALL.PlanesCI.Front

            ' One pattern copy per thread, spaced evenly in radians: two threads give PI, and four
            ' give PI / 2.
            myPart.Pattern.RepeatIncrement = (2 * PI) / intThreads
            myPart.Pattern.dblPatternRadius = Me.dblWormPitchDiameter / 2
            myPart.Pattern.PatternType = EntitiesCI.PatternType.Circular
            myPart.Pattern.TeethToPattern = CType(intThreads, Int16)

            ' The taper bore cut is a full 360 degree revolve about the same axis, using the
            ' profile requested for GearSide.Side2.
            myPart.TaperBoreRevolve.SketchCI.Entities = Me.colBoreCutRevolveEntities(Me, GearSide.Side2)
            myPart.TaperBoreRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            myPart.TaperBoreRevolve.SketchCI.SketchName = "BoreRevolveSketch"
            myPart.TaperBoreRevolve.Degrees = myAngle
            myPart.TaperBoreRevolve.IsCut = True
            myPart.TaperBoreRevolve.Name = "BoreRevolveCut"

            myPart.AuxiliarySketch.SketchCI.Entities = Me.colAuxiliarySketchWorm
            myPart.AuxiliarySketch.SketchCI.SketchName = "AuxiliarySketch" & strName
            myPart.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            myPart.AuxiliarySketch.Depth1 = 0
            myPart.AuxiliarySketch.Depth2 = 0

            myPart.Keyway.SketchCI.Entities = Me.colKeyway(Me, GearSide.Side2)
            myPart.Keyway.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            myPart.Keyway.SketchCI.SketchName = "KeywaySketch"
            myPart.Keyway.Name = "Keyway"
            myPart.Keyway.IsCut = True

            'Return the result
            Return myPart

        End Get
    End Property

    ''' <summary>
    ''' Hidden from property browsing; returns a minimal hob part for double enveloping sets. It
    ''' holds the revolve axis, a helix plane named CutterPlane and the guide curves from
    ''' colWormGuideCurvesDoubleEnvelopingHOB. Unlike PartCADWorm, it sets no revolve profile, bore
    ''' or keyway here.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property PartCADHobbDE() As PartFeaturesALL
        Get
            ' ----- Provides a set of CAD doubletructions to create a Double Enveloping throated worm

            ' Rev 2022 or higher adds to # 7 a method for drawing the worm in the cavity mode.

            Dim myAngle As Single = 360

            Dim myPart As New PartFeaturesALL

            ' Most of this model calls on the base gear
            myPart.Units = Me.Inch
            myPart.PartName = strName & ".Hobb"

            ' ----- Revolve Feature
            Dim mySketchLine As New LineCI

            mySketchLine.Xs = 0
            mySketchLine.Ys = 0
            mySketchLine.Xe = 1
            mySketchLine.Ye = 0
            mySketchLine.Construction = True
            mySketchLine.Restraint(0) = EntitiesCI.Restraints.Fixed

            myPart.SketchRevolveBase.Axis = mySketchLine

            myPart.HelicalGearTooth.HelixPlaneName = "CutterPlane" 'This creates the worm


            'NOTE: The Hobb is not responsible for a crowning drop, this is created in the wheel
            ' Called to create the hobb;
            myPart.GuideCurveSet = Me.colWormGuideCurvesDoubleEnvelopingHOB
            myPart.GuideCurveSet.Name = "HobDoubleEnveloping"

            With myPart.WormHelix
                .ToothPlaneName = "ToothPlane" & strName
                .HelixPlaneName = "CutterPlane"
            End With

            myPart.Pattern.Plane = PartFeaturesALL.PlanesCI.Front

            'Return the result
            Return myPart

        End Get
    End Property

    ''' <summary>
    ''' Hidden from property browsing; builds a hob for the cavity cut method as a lofted solid
    ''' through nine tooth sketches at worm angles from 60 down to -60 degrees in 15 degree steps.
    ''' Each sketch gets a larger crowning drop the farther its angle is from 0. Each also gets an
    ''' axial offset equal to the thread advance over that angle, signed by hand.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property PartCADHobbRev2023() As PartFeaturesALL
        Get
            ' ----- Provides a set of CAD doubletructions to create a Double Enveloping throated worm

            ' Rev 2022 or higher adds to # 7 a method for drawing the worm in the cavity mode.

            Dim myAngle As Single = 360

            Dim myPart As New PartFeaturesALL
            ' Cavity cutting method provides for worm wheels that are multiple thread doublesets effectively
            myPart.WormWheelCutMethod = PartFeaturesALL.WormWheelCutType.Cavity

            ' Most of this model calls on the base gear
            myPart.Units = Me.Inch
            myPart.PartName = strName & ".Hobb"

            ' ----- Revolve Feature
            Dim mySketchLine As New LineCI

            mySketchLine.Xs = 0
            mySketchLine.Ys = 0
            mySketchLine.Xe = 1
            mySketchLine.Ye = 0
            mySketchLine.Construction = True
            mySketchLine.Restraint(0) = EntitiesCI.Restraints.Fixed

            myPart.SketchRevolveBase.Axis = mySketchLine
            myPart.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & strName

            myPart.HelicalGearTooth.HelixPlaneName = "CutterPlane" 'This creates the worm

            ' Loft Feature
            myPart.SketchLoftTooth.Name = "Hobb" & strName
            myPart.SketchLoftTooth.IsCut = False
            myPart.SketchLoftTooth.intSketches = 9

            ' Called to create the hobb;

            ' This overall range angle is based on looking at a gear with over 4 teeth with a width of 3 teeth. Greater angle gives a better chamfer.
            Dim AngleRange As Double = 120
            ' angleStart and AngleSpacing give -60 + 15 × index, but the Select below assigns
            ' every index its own angle, running from 60 down to -60.
            Dim angleStart As Double = -AngleRange / 2
            Dim AngleSpacing As Double = AngleRange / 8

            myPart.SketchLoftTooth.intSketches = 9
            For intSketch As Int16 = 0 To myPart.SketchLoftTooth.intSketches - 1

                Dim mySketchX As New SketchCI
                Dim NewAngle As Double = angleStart + intSketch * AngleSpacing
                Dim NewWormDrop As Double

                ' Drops are symmetric about sketch 4, using multiples of dblCrowningDrop of
                ' 3.73205, 2.18618, 1.0 and 0.25433 toward the center, and 0 at angle 0. A drop of
                ' 0.1 gives 0.373205 at ±60 degrees.
                Select Case intSketch
                    Case 0
                        ' The first and last sketch are negative because they need depth
                        NewAngle = 60
                        NewWormDrop = Me.dblCrowningDrop * 3.73205
                    Case 1
                        NewAngle = 45
                        NewWormDrop = Me.dblCrowningDrop * 2.18618
                    Case 2
                        NewAngle = 30
                        NewWormDrop = Me.dblCrowningDrop * 1.0
                    Case 3
                        NewAngle = 15
                        NewWormDrop = Me.dblCrowningDrop * 0.25433
                    Case 4
                        NewAngle = 0
                        NewWormDrop = 0
                    Case 5
                        NewAngle = -15
                        NewWormDrop = Me.dblCrowningDrop * 0.25433
                    Case 6
                        NewAngle = -30
                        NewWormDrop = Me.dblCrowningDrop * 1.0
                    Case 7
                        NewAngle = -45
                        NewWormDrop = Me.dblCrowningDrop * 2.18618
                    Case 8
                        NewAngle = -60
                        NewWormDrop = Me.dblCrowningDrop * 3.73205
                End Select
                ' Develop the offset for the worm wheel
                Dim extraOffset As Single = NewAngle / myAngle * Me.dblWormLead
                If Direction_Gear = Direction.Left_hand Then extraOffset = -extraOffset
                ' Each sketch's entities come from colWormHobbEntitiesRev2023 with its angle, drop
                ' and offset; the sketch lies on the hob axis plane, rotated by NewAngle, with
                ' zero plane offset.
                mySketchX.Entities = Me.colWormHobbEntitiesRev2023(NewAngle, NewWormDrop, extraOffset)

                mySketchX.SketchName = "HobbToothSketch" & intSketch.ToString
                mySketchX.Plane = PartFeaturesALL.PlanesCI.WormGearHobbAxis
                myPart.SketchLoftTooth.dblWormAxisDist = 0
                myPart.SketchLoftTooth.Sketch(intSketch) = mySketchX
                ' Set the offset from the axis in the revolved hobb axial
                myPart.SketchLoftTooth.dblPlaneOffset(intSketch) = 0
                myPart.SketchLoftTooth.Sketch(intSketch).dblPlaneAngle = NewAngle
            Next


            myPart.Pattern.Plane = PartFeaturesALL.PlanesCI.Front

            ' This replaces the name set before the loop, so the loft is named Hobb without
            ' strName.
            myPart.SketchLoftTooth.Name = "Hobb"

            'Return the result
            Return myPart

        End Get
    End Property

#End Region

#End Region


#Region "   Misc Developed Dimensions (See Gear_CustomMaterial).............. "

    ''' <summary>
    ''' Returns, in degrees, the angle whose cosine is the base radius over the pitch radius plus
    ''' myFacePlaneOffset. With base diameter 4, pitch diameter 4.5 and offset 0, the ratio is 2 /
    ''' 2.25 = 0.8889, about 27.27 degrees. A larger offset gives a larger angle. When the base
    ''' radius exceeds the offset radius, the ratio is above 1 and Acos returns NaN.
    ''' </summary>
    ReadOnly Property dblPressureAngleRev3notused(ByVal myFacePlaneOffset As Double) As Double
        Get
            ' Input angle incase custom material pitch line,  Output center distance REV3
            Dim myBaseDiameter As Double = Me.dblBaseDiameter
            Dim myPitchDiameter As Double = Me.dblPitchDiameter / 2 + myFacePlaneOffset ' DB
            ' The factor (base radius / base radius) equals 1, so the ratio is the base radius
            ' over myPitchDiameter, which holds a radius here.
            Dim myCosineX As Double = (myBaseDiameter / 2) / (myPitchDiameter * ((myBaseDiameter / 2) / (myBaseDiameter / 2)))

            Return Acos(myCosineX) / (PI / 180)
        End Get
    End Property

#End Region


End Class
