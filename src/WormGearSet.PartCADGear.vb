' Extends WormGearSet with one screen-drawing routine for the worm and three read-only properties
' that turn the wheel's dimensions into CAD feature descriptions. DrawWormRevolve draws the worm
' on a Graphics: its end faces, chamfer circles and profile edges are mirrored about the worm's
' middle, then its bore and keyway, and then dashed pitch helices. PartCADNonEnveloping and
' PartCADGear each fill a new PartFeaturesALL with a base revolve, a tooth feature, a circular
' pattern, two hub revolves, a bore cut, a keyway and an auxiliary sketch. The first cuts the
' teeth from one helical tooth sketch, and the second lofts several wheel-tooth slices.
' colRevolveGear supplies the base revolve profile that PartCADGear uses.
Partial Public Class WormGearSet
    Inherits Materials

#Region "SOLIDS Drawing Methods"
    ''' <summary>
    ''' Draws the worm at the assembly position myAP. The Y coordinate is negated in every call, and
    ''' Scale / WGS.Inch is the scale passed to each one. The body comes from the five-point half
    ''' profile below, drawn once toward +Z and once mirrored toward −Z. The bore and keyway are
    ''' drawn next. The pitch helices come last and are skipped while the smoothing flag is set.
    ''' Both pens created here are disposed before the method returns.
    ''' </summary>
    Public Shared Sub DrawWormRevolve(ByVal WGS As WormGearSet, ByVal myAP As AssyPosition, ByVal G As Graphics, ByVal myPen As Pen, ByVal sngEW As Single, ByVal sngNS As Single, ByVal Rotation As Single, ByVal Scale As Single)
        'This array stores the entities that the shaft is generated from

        Dim shortStep As Short
        Dim sngStartAngle As Single
        Dim dblStartAngle As Double
        Dim HelixPen As Pen
        ' Alpha 120 keeps the body edges translucent so the helices show through. A width of 1 /
        ' DpiX makes a one-pixel line when the Graphics page unit is inches.
        HelixPen = New Pen(Color.FromArgb(120, myPen.Color), (1 / G.DpiX))

        ' Half profile of the worm. Column 0 is the axial distance from the middle and column 1 is
        ' the circle size at that point. The points run from the middle at the bore, out to the
        ' end face, up the face to OD minus two chamfers, across the chamfer to the OD, and back
        ' to the middle at the OD.
        Dim Section(4, 1) As Double
        Section(0, 0) = 0 : Section(0, 1) = WGS.dblWormBore
        Section(1, 0) = WGS.dblWormLength / 2 : Section(1, 1) = WGS.dblWormBore
        Section(2, 0) = WGS.dblWormLength / 2 : Section(2, 1) = WGS.dblWormOD - WGS.dblChamfer * 2
        Section(3, 0) = WGS.dblWormLength / 2 - WGS.dblChamfer : Section(3, 1) = WGS.dblWormOD
        Section(4, 0) = 0 : Section(4, 1) = WGS.dblWormOD


        ' The ring face on the +Z end spans from the bore plus its chamfer to the OD minus its
        ' chamfer. The call at the −Z end is identical except for the negated position and a True
        ' flag. The shaded-near-side option is passed as its integer through GetHashCode.
        DrawRingFace3DRev2(G, HelixPen, WGS.dblWormBore + WGS.dblWormBoreChamfer * 2, WGS.dblWormOD - WGS.dblChamfer * 2, 0, 0, WGS.dblWormLength / 2, WGS.dblWormLength / 2, False, 0, 0, _
                          myAP.dblX, -myAP.dblY, myAP.dblZ, sngEW, sngNS, 60, Scale / WGS.Inch, 0.25, False, Default1.objOptions.Shaded_Display_Near_Side.GetHashCode)

        ' This circle marks where the end chamfer meets the full OD, one chamfer in from the +Z
        ' end. The call after the next ring face repeats it at the −Z end.
        DrawCircle3d(G, HelixPen, Section(3, 1), myAP.dblX, -myAP.dblY, myAP.dblZ + WGS.dblWormLength / 2 - WGS.dblChamfer, 0, sngEW, sngNS, 60, Scale / WGS.Inch, 0.25, False, 0)

        DrawRingFace3DRev2(G, HelixPen, WGS.dblWormBore + WGS.dblWormBoreChamfer * 2, WGS.dblWormOD - WGS.dblChamfer * 2, 0, 0, -WGS.dblWormLength / 2, -WGS.dblWormLength / 2, True, 0, 0, _
            myAP.dblX, -myAP.dblY, myAP.dblZ, sngEW, sngNS, 60, Scale / WGS.Inch, 0.25, False, Default1.objOptions.Shaded_Display_Near_Side.GetHashCode)
        DrawCircle3d(G, HelixPen, Section(3, 1), myAP.dblX, -myAP.dblY, myAP.dblZ - WGS.dblWormLength / 2 + WGS.dblChamfer, 0, sngEW, sngNS, 60, Scale / WGS.Inch, 0.25, False, 0)

        ' Connects each pair of neighbouring profile points on the +Z half. A pair is skipped when
        ' both points lie at the same axial position, so the radial step at the end face (points 1
        ' and 2, both at L/2) draws no edges. With a chamfer of 0, points 2 and 3 are skipped as
        ' well.
        For shortStep = 0 To 3
            If Section(shortStep, 0) = Section(shortStep + 1, 0) Then Continue For
            DrawEdgesBetween2Circles(G, HelixPen, "Z", Section(shortStep, 1), myAP.dblX, -myAP.dblY, myAP.dblZ + Section(shortStep + 1, 0), Section(shortStep + 1, 1), myAP.dblX, -myAP.dblY, myAP.dblZ + Section(shortStep, 0), 0, sngEW, sngNS, Scale / WGS.Inch)
        Next
        ' Walks the same profile backward with negated axial positions, drawing the mirror image
        ' on the −Z half.
        For shortStep = 4 To 1 Step -1
            If Section(shortStep, 0) = Section(shortStep - 1, 0) Then Continue For
            DrawEdgesBetween2Circles(G, HelixPen, "Z", Section(shortStep, 1), myAP.dblX, -myAP.dblY, myAP.dblZ - Section(shortStep - 1, 0), Section(shortStep - 1, 1), myAP.dblX, -myAP.dblY, myAP.dblZ - Section(shortStep, 0), 0, sngEW, sngNS, Scale / WGS.Inch)
        Next

        With WGS
            ' For a Non_Standard keyway the stored worm key width and depth are used. Every other
            ' keyway type takes its width and height from dblKeyWidth and dblKeyHeight, which are
            ' given the keyway type, the bore and the unit factor.
            Select Case .Keyway_Worm
                Case HubBore.BoreKeyway.Non_Standard
                    DrawBoreRev2(G, HelixPen, "X", .dblWormBore, .dblWormBoreChamfer, -WGS.dblWormLength / 2, WGS.dblWormLength / 2, .Keyway_Worm, .dblKeyWidthDworm, .dblKeyDepthEworm, myAP.sngMateCompensateAngle, 0, 0, 0, 0, 0, myAP.dblX, -myAP.dblY, myAP.dblZ, myAP.dblBevelShaftAngle, 0 + myAP.sngMateCompensateAngle, sngEW, sngNS, Scale / WGS.Inch)
                Case Else
                    DrawBoreRev2(G, HelixPen, "X", .dblWormBore, .dblWormBoreChamfer, -WGS.dblWormLength / 2, WGS.dblWormLength / 2, .Keyway_Worm, .dblKeyWidth(.Keyway_Worm, .dblWormBore, WGS.Inch), .dblKeyHeight(.Keyway_Worm, .dblWormBore, .Inch), myAP.sngMateCompensateAngle, 0, 0, 0, 0, 0, myAP.dblX, -myAP.dblY, myAP.dblZ, myAP.dblBevelShaftAngle, 0 + myAP.sngMateCompensateAngle, sngEW, sngNS, Scale / WGS.Inch)
            End Select
        End With
        ' The pitch helices are drawn only when blnMouseDownSmoothing is False. While that flag is
        ' set, the worm shows only its body and bore.
        If Default1.blnMouseDownSmoothing = False Then

            Dim PitchPen As Pen
            ' The pitch colour and its alpha come from the display options. The alpha is read as
            ' an integer through GetHashCode.
            PitchPen = New Pen(Color.FromArgb(Default1.objOptions.Style.Color_Pitch_Line_Intensity.GetHashCode, Default1.objOptions.Style.Color_Pitch_Line), 1 / G.DpiX)

            ' GDI+ reads these values as dash and gap lengths in multiples of the pen width: short
            ' dash, gap, long dash, gap, short dash, gap.
            Dim pitchLinePenStyle(5) As Single
            pitchLinePenStyle(0) = 2 : pitchLinePenStyle(1) = 2 : pitchLinePenStyle(2) = 15 : pitchLinePenStyle(3) = 2 : pitchLinePenStyle(4) = 2 : pitchLinePenStyle(5) = 2
            PitchPen.DashPattern = pitchLinePenStyle


            ' Number of turns each helix makes over half the worm length. For example, a length of
            ' 2 and a lead of 0.5 give 2 turns per half, and the two calls below draw one half
            ' each.
            Dim RevCount As Single = CSng((WGS.dblWormLength / 2) / WGS.dblWormLead)
            ' Angular spacing between thread starts. For example, 3 threads give 2π / 3 ≈ 2.094
            ' rad.
            Dim CompensateDbl As Double = 2.0R * Math.PI / WGS.intThreads

            ' Extra start-angle offset that depends on the thread count. For 4 or 8 threads it is
            ' π / threads (π / 4 ≈ 0.785 for 4). Other even counts get 0, and odd counts get 3π /
            ' 2.
            If Formulas.IsEven(WGS.intThreads) Then
                If WGS.intThreads = 4 Or WGS.intThreads = 8 Then
                    sngStartAngle = Math.PI / CSng(WGS.intThreads)
                Else
                    sngStartAngle = 0
                End If
            Else
                sngStartAngle = 3 * Math.PI / 2
            End If

            ' Runs once per thread start. The +0.001 in the upper bound keeps floating-point drift
            ' from dropping the last start. For example, with 3 threads the angles are 0, 2.094
            ' and 4.189, and the bound is about 4.190.
            For dblStartAngle = 0 To 2.0R * Math.PI - CompensateDbl + 0.001 Step CompensateDbl
                'The "CSng(WGS.intThreads)" is used when talking about two or four threads worm
                DrawHelixByPitchAndRevolutions(G, PitchPen, WGS.dblWormPitchDiameter, 0, -myAP.dblZ, WGS.dblWormLead, RevCount, dblStartAngle + sngStartAngle, -1, WGS.blnCCW, myAP.dblX, -myAP.dblY, 0, -myAP.sngMateCompensateAngle, sngEW, sngNS, Rotation / (Math.PI / 180), 20, Scale / WGS.Inch, 0.25)
                ' Same helix as the call above, but with direction 1 instead of −1, so together
                ' they cover both halves of the worm. Rotation / (π / 180) turns the rotation from
                ' radians into degrees.
                DrawHelixByPitchAndRevolutions(G, PitchPen, WGS.dblWormPitchDiameter, 0, -myAP.dblZ, WGS.dblWormLead, RevCount, dblStartAngle + sngStartAngle, 1, WGS.blnCCW, myAP.dblX, -myAP.dblY, 0, -myAP.sngMateCompensateAngle, sngEW, sngNS, Rotation / (Math.PI / 180), 20, Scale / WGS.Inch, 0.25)
            Next
            PitchPen.Dispose()

        End If
        HelixPen.Dispose()
    End Sub
#End Region

#Region "Solidworks & ProE Feature Properties"

    'Solidworks, some CAD programs that do not allow for both head and body go to 360 degrees
    'This is only for worm wheels. Not for suppliers inputing parameters for gear gen info.
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property PartCADNonEnveloping(ByVal myAP As AssyPosition, ByVal blnForDXF As Boolean) As PartFeaturesALL
        Get
            ' This 360 is used as the sweep for every revolve feature the property sets up.
            Dim dblDegrees As Single = 360
            Dim partCAD As New PartFeaturesALL

            partCAD.Units = Inch
            partCAD.PartName = strName

            ' Revolve axis along the sketch X axis from (0,0) to (1,0), drawn as a construction
            ' line. After the lines below run, restraint slot 0 holds Horizontal (the earlier
            ' Fixed is overwritten) and slot 1 holds Fixed. The same axis object is later given to
            ' the bore cut revolve.
            Dim Axis As New LineCI

            partCAD.SketchRevolveBase.Name = strName.ToString
            ' The base revolve profile depends on myAP and is drawn on the Right plane.
            partCAD.SketchRevolveBase.SketchCI.Entities = colRevolveNonEnveloping(myAP)
            Axis.Xs = 0 : Axis.Ys = 0 : Axis.Xe = 1 : Axis.Ye = 0
            Axis.Restraint(0) = EntitiesCI.Restraints.Fixed
            Axis.Construction = True
            Axis.Restraint(0) = EntitiesCI.Restraints.Horizontal : Axis.Restraint(1) = EntitiesCI.Restraints.Fixed

            partCAD.SketchRevolveBase.Axis = Axis
            partCAD.SketchRevolveBase.Degrees = dblDegrees
            partCAD.SketchRevolveBase.IsCut = False
            partCAD.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right

            ' The auxiliary sketch has both depths set to 0, so it carries geometry only and no
            ' extrude depth.
            partCAD.AuxiliarySketch.SketchCI.Entities = colAuxiliarySketchGear
            partCAD.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            partCAD.AuxiliarySketch.Depth1 = 0
            partCAD.AuxiliarySketch.Depth2 = 0
            partCAD.AuxiliarySketch.SketchCI.SketchName = "AuxiliarySketch" & strName

            partCAD.Pattern.Name = "Pattern" & strName
            partCAD.SketchExtrudeTooth.Name = "ToothExtrudeCut" & strName
            partCAD.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & strName

            ' Single helical tooth cut. The helix is set at the pitch diameter, runs through twice
            ' dblMidPlane, and has its plane offset by dblMidPlane.
            With partCAD.HelicalGearTooth
                .StartPlane = PartFeaturesALL.PlanesCI.Front
                .HelixPlane = PartFeaturesALL.PlanesCI.HelicalPlane
                .HelixPlaneName = "HelixPlane" & strName
                .dblHelixDiameter = dblPitchDiameter
                .dblHelixDepth = (dblMidPlane) * 2

                .HelixName = "GearHelix" & strName
                .dblYc = 0
                ' This value is the pitch circumference, π × pitch diameter.
                Dim dblCentimeters As Double = Math.PI * dblPitchDiameter
                .dblPlaneOffset = dblMidPlane
                ' Lead = circumference / tan(helix angle in degrees converted to radians). It is
                ' divided by Inch here and multiplied back by Inch on the next line, so the stored
                ' lead equals circumference / tan. For example, a pitch diameter of 2 at 45° gives
                ' 6.283 / 1 = 6.283.
                Dim dblWormLead As Double = (dblCentimeters / Math.Tan(dblWormHelixAngle * (Math.PI / 180))) / Inch
                .dblWormLead = dblWormLead * Inch
                .FlipPlaneDirection = False
                .Reversed = True
                .Reversed = True
                .SketchName = "SketchHelix" & strName

                ' This path always describes a single-start tooth.
                .intWormThreads = 1
                .CutName = "ToothCut" & strName

                ' A right-hand gear sets Clockwise to True, and every other Direction_Gear value
                ' sets it to False.
                If Direction_Gear = Direction.Right_Hand Then
                    .Clockwise = True
                Else 'if false, then gear is left hand
                    .Clockwise = False
                End If

                ' The tooth sketch entities take the DXF flag, and the helix starts from the Top
                ' plane.
                .SketchCI.Entities = colToothEntitiesNonEnveloping(0, blnForDXF)
                .SketchCI.SketchName = "SketchTooth" & strName
                .SketchCI.Plane = PartFeaturesALL.PlanesCI.HelicalPlane
                .ToothStartPlane = PartFeaturesALL.PlanesCI.Top 'Helix start plane
            End With

            ' Circular pattern step in radians, placed at the pitch radius. For example, 30 teeth
            ' give 2π / 30 ≈ 0.2094 rad.
            partCAD.Pattern.RepeatIncrement = (2 * Math.PI) / intNumberOfTeeth
            partCAD.Pattern.dblPatternRadius = dblPitchDiameter / 2
            partCAD.Pattern.PatternType = EntitiesCI.PatternType.Circular
            partCAD.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
            partCAD.Pattern.TeethToPattern = intTeethToPattern
            partCAD.Pattern.RepeatIncrement = (2 * Math.PI) / intNumberOfTeeth
            partCAD.Pattern.dblPatternRadius = dblPitchDiameter / 2
            partCAD.Pattern.PatternType = EntitiesCI.PatternType.Circular
            partCAD.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
            partCAD.Pattern.TeethToPattern = intTeethToPattern

            partCAD.HubRevolve1.SketchCI.Entities = colHubRevolveEntities(1, dblMidPlane)
            partCAD.HubRevolve1.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            partCAD.HubRevolve1.SketchCI.SketchName = "HubSketchSide1"
            partCAD.HubRevolve1.Name = "HubRevolve1"
            partCAD.HubRevolve1.Degrees = dblDegrees
            ' A hub that projects on side 1 (value greater than 0) is added as material. A
            ' projection of zero or less turns the same revolve into a cut.
            If Me.dblHubProjectionSide(1) > 0 Then
                partCAD.HubRevolve1.IsCut = False
            Else
                partCAD.HubRevolve1.IsCut = True
            End If

            partCAD.HubRevolve2.SketchCI.Entities = colHubRevolveEntities(2, dblMidPlane)
            partCAD.HubRevolve2.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            partCAD.HubRevolve2.SketchCI.SketchName = "HubSketchSide2"
            partCAD.HubRevolve2.Name = "HubRevolve2"
            partCAD.HubRevolve2.Degrees = dblDegrees
            ' Side 2 follows the same rule as side 1: a positive projection adds material, and
            ' zero or less cuts.
            If Me.dblHubProjectionSide(2) > 0 Then
                partCAD.HubRevolve2.IsCut = False
            Else
                partCAD.HubRevolve2.IsCut = True
            End If

            'CAN NOT CUT BORE UNTIL HELIX IS DONE. THIS IS WHY CUT REVOLVES ARE HERE
            partCAD.TaperBoreRevolve.SketchCI.Entities = colBoreCutRevolveEntities(Me, 0)
            ' The bore cut uses selector 0 and shares the Axis object with the base revolve, so
            ' both revolves turn about the same line.
            partCAD.TaperBoreRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            partCAD.TaperBoreRevolve.SketchCI.SketchName = "BoreRevolveSketch"
            partCAD.TaperBoreRevolve.Axis = Axis
            partCAD.TaperBoreRevolve.Degrees = dblDegrees
            partCAD.TaperBoreRevolve.IsCut = True
            partCAD.TaperBoreRevolve.Name = "BoreRevolveCut"

            ' The bore object and the keyway sketch (selector 0) are taken from this gear.
            partCAD.objBore = GetChildBoreObject(Me)
            partCAD.Keyway.SketchCI.Entities = colKeyway(Me, 0)
            partCAD.Keyway.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            partCAD.Keyway.SketchCI.SketchName = "KeywaySketch"
            partCAD.Keyway.Name = "Keyway"
            partCAD.Keyway.IsCut = True

            ' The bushing revolve and the joined child objects are set only in this non-enveloping
            ' path. PartCADGear leaves them unset.
            partCAD.BushingRevolve.SketchCI.Entities = colBushingRevolveEntities(Me)
            partCAD.BushingRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            partCAD.BushingRevolve.SketchCI.SketchName = "BushingSketch"
            partCAD.BushingRevolve.Name = "BushingRevolve"
            partCAD.BushingRevolve.IsCut = False
            partCAD.BushingRevolve.Degrees = dblDegrees

            partCAD.colJoinedObjects = GetChildJoinedObjects(Me)

            Return partCAD
        End Get

    End Property

    ''' <summary>
    ''' Enveloping-wheel version. The tooth space is cut by a loft through wheel-tooth slices taken
    ''' at angles around the worm axis, not by one helical sketch.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property PartCADGear(ByVal myAP As AssyPosition) As PartFeaturesALL
        Get
            Dim dblDegrees As Single = 360
            Dim partCAD As New PartFeaturesALL

            ' The wheel cut method is passed to the part, and the part name gets the ".Gear"
            ' suffix.
            partCAD.WormWheelCutMethod = Wheel_Cut_Method
            partCAD.Units = Inch
            partCAD.PartName = strName & ".Gear"

            Dim Axis As New LineCI

            ' Same X-axis construction line as in the non-enveloping path, but with only restraint
            ' slot 0 set, to Fixed.
            Axis.Xs = 0 : Axis.Ys = 0 : Axis.Xe = 1 : Axis.Ye = 0
            Axis.Construction = True
            Axis.Restraint(0) = EntitiesCI.Restraints.Fixed
            partCAD.SketchRevolveBase.Axis = Axis

            partCAD.SketchRevolveBase.Name = strName
            partCAD.SketchRevolveBase.Degrees = dblDegrees
            partCAD.SketchRevolveBase.IsCut = False
            partCAD.SketchRevolveBase.SketchCI.Entities = colRevolveGear
            partCAD.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            partCAD.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & strName

            With partCAD.WormGearHelix
                'This is the GetSketchLoft setup
                partCAD.SketchLoftTooth.Name = "WheelToothCut" & strName
                partCAD.SketchLoftTooth.IsCut = True
                partCAD.SketchLoftTooth.intSketches = intNumOfSketches
                ' Throat radius is half the worm pitch diameter plus the gear dedendum.
                Dim dblThroatRadius As Double = dblWormPitchDiameter / 2 + dblDedendumGear 'Adds whole depth to dedendum
                'Removes interference with addendum of gear and thread of worm
                'Addendum is CD minus the gear's radius
                Dim dblRC As Double
                ' dblRC is the angular span, in degrees, that keeps the worm clear of the wheel's
                ' addendum. The ArcSin result is converted to degrees, taken from 90, doubled,
                ' rounded, and increased by 2. For example, a ratio (CD − OD/2) / throat radius of
                ' 0.5 gives 30°, then 60, then 120, then 122.
                dblRC = Formulas.ArcSin((dblCenterDistance - dblGearOD / 2) / dblThroatRadius)
                dblRC = 90 - dblRC / (Math.PI / 180)
                dblRC = Math.Abs(Math.Round(dblRC * 2, 0)) + 2

                Dim dblRotation As Double
                ' dblRotation is the same kind of span, taken from half the face width. For
                ' example, a half face width of 0.5 over CD − OD/2 = 0.5 gives atan(1) = 45°, then
                ' 90, then 92 after adding 2.
                dblRotation = Math.Atan((dblFaceWidth / 2) / (dblCenterDistance - (dblGearOD / 2)))
                dblRotation = dblRotation / (Math.PI / 180)
                dblRotation = Math.Round(dblRotation * 2, 0) + 2
                'dblRotation is the degrees from the center of the width to the outer diameter of the gear.

                Dim dblRotationTracker As Double
                dblRotationTracker = dblRC

                'This routine changes the number of sketches based on tooth width, number of sketching slices, and worm clearing the addendum of the gear
                If dblRotation < dblRC Then
                    dblRotationTracker = dblRotation
                Else
                    dblRotationTracker = dblRC
                End If

                Dim dblDeg As Double
                Dim dblStepRotate As Double
                Dim sngIndex As Single = 0
                dblDeg = -dblRotationTracker / 2
                ' Slices are spread evenly over the chosen span, centred on 0°. For example, 92°
                ' with 5 sketches gives a step of 23° and slices at −46, −23, 0, 23 and 46.
                dblStepRotate = dblRotationTracker / (intNumOfSketches - 1)

                'Make sure the gear/worm set passed the tooth width and center distance check previous to this routine

                Dim shortIndex As Short
                Dim skc As SketchCI
                Dim DrawWtooth As Boolean
                Dim dblCrowningArray() As Double
                Dim dblCrowing As Double
                For sngIndex = 0 To CSng(intNumOfSketches - 1)

                    ' The main form's blnCreatingModel flag is set to True on every pass.
                    My.Forms.frmGearTrax.blnCreatingModel = True
                    skc = New SketchCI

                    dblDeg = -(dblRotationTracker / 2) + (sngIndex * dblStepRotate)
                    ' Crowning drop grows linearly with the slice angle and is zero on the centre
                    ' slice. For example, a drop of 0.01 at 46° gives 0.01 × 46 / 30 ≈ 0.0153.
                    dblCrowing = (dblCrowningDrop * Math.Abs(dblDeg)) / 30

                    ' The slice's plane points are filled through skc.dblPlanePoints. DrawWtooth
                    ' is read after the call to decide whether the slice is kept.
                    skc.Entities = colWheelToothEntitiesREV3(CSng(dblDeg), skc.dblPlanePoints, dblCrowing, DrawWtooth, dblCrowningArray)

                    ' Only kept slices are stored, packed at shortIndex, so the loft's sketch list
                    ' has no gaps and the slice names count only kept slices. Each stored slice
                    ' keeps its own plane angle.
                    If DrawWtooth = True Then
                        skc.SketchName = "WheelToothSketch" & shortIndex.ToString
                        skc.Plane = PartFeaturesALL.PlanesCI.WormGearToothByWormAxis
                        partCAD.SketchLoftTooth.dblWormAxisDist = dblCenterDistance
                        partCAD.SketchLoftTooth.Sketch(shortIndex) = skc
                        partCAD.SketchLoftTooth.dblDepthX(shortIndex) = 0 'All this does is put a zero in X and is not used later.
                        partCAD.SketchLoftTooth.Sketch(shortIndex).dblPlaneAngle = dblDeg
                        shortIndex += 1
                    End If
                Next

                ' The requested slice count is replaced by the number actually kept. For example,
                ' 5 requested with one rejected leaves 4.
                partCAD.SketchLoftTooth.intSketches = shortIndex
            End With

            Dim objMate As Object = Nothing
            Dim dblMidPlaneDiff As Double

            ' When myAP is Nothing, objMate stays Nothing and dblMidPlaneDiff stays 0.
            If Not (myAP Is Nothing) Then
                objMate = myAP.objComponent
            End If


            If objMate Is Nothing = False Then
                ' Only for parts joined on side 1 or side 2: the mate's mid-plane is converted
                ' into this gear's units (divided by its Inch, multiplied by ours) and added to
                ' ours. For side 2 the sum is negated. objMate is typed Object, so .dblMidPlane
                ' and .Inch are resolved at run time.
                If (myAP.intMateType = MateType.Joined_Part_Side_1 Or myAP.intMateType = MateType.Joined_Part_Side_2) Then
                    With objMate
                        dblMidPlaneDiff = dblMidPlane + ((.dblMidPlane / .Inch) * Inch)
                        If myAP.intMateType = MateType.Joined_Part_Side_2 Then
                            dblMidPlaneDiff = -dblMidPlaneDiff
                        End If
                    End With
                End If
            End If

            ' Same circular pattern as in the non-enveloping path: the step is 2π / tooth count at
            ' the pitch radius.
            partCAD.Pattern.Name = "Pattern" & strName
            partCAD.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
            partCAD.Pattern.RepeatIncrement = (2 * Math.PI) / intNumberOfTeeth
            partCAD.Pattern.dblPatternRadius = dblPitchDiameter / 2
            partCAD.Pattern.PatternType = EntitiesCI.PatternType.Circular
            partCAD.Pattern.TeethToPattern = intTeethToPattern

            partCAD.HubRevolve1.Name = "HubRevolve1"
            partCAD.HubRevolve1.SketchCI.Entities = colHubRevolveEntities(1, dblMidPlane)
            partCAD.HubRevolve1.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            partCAD.HubRevolve1.SketchCI.SketchName = "HubSketchSide1"
            partCAD.HubRevolve1.Name = "HubRevolve1"
            partCAD.HubRevolve1.Degrees = dblDegrees
            ' Same hub rule as in the non-enveloping path: a positive projection adds material,
            ' and zero or less cuts.
            If Me.dblHubProjectionSide(1) > 0 Then
                partCAD.HubRevolve1.IsCut = False
            Else
                partCAD.HubRevolve1.IsCut = True
            End If

            partCAD.HubRevolve2.Name = "HubRevolve2"
            partCAD.HubRevolve2.SketchCI.Entities = colHubRevolveEntities(2, dblMidPlane)
            partCAD.HubRevolve2.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            partCAD.HubRevolve2.SketchCI.SketchName = "HubSketchSide2"
            partCAD.HubRevolve2.Name = "HubRevolve2"
            partCAD.HubRevolve2.Degrees = dblDegrees
            If Me.dblHubProjectionSide(2) > 0 Then
                partCAD.HubRevolve2.IsCut = False
            Else
                partCAD.HubRevolve2.IsCut = True
            End If

            'CAN NOT CUT BORE UNTIL HELIX IS DONE. THIS IS WHY CUT REVOLVES ARE HERE
            partCAD.TaperBoreRevolve.SketchCI.Entities = colBoreCutRevolveEntities(Me, 1)
            ' Here the bore cut and the keyway use selector 1, where the non-enveloping path uses
            ' 0.
            partCAD.TaperBoreRevolve.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            partCAD.TaperBoreRevolve.SketchCI.SketchName = "BoreRevolveSketch"
            partCAD.TaperBoreRevolve.Axis = Axis
            partCAD.TaperBoreRevolve.Degrees = dblDegrees
            partCAD.TaperBoreRevolve.IsCut = True
            partCAD.TaperBoreRevolve.Name = "BoreRevolveCut"

            partCAD.objBore = GetChildBoreObject(Me)


            partCAD.AuxiliarySketch.SketchCI.Entities = colAuxiliarySketchGear
            partCAD.AuxiliarySketch.SketchCI.SketchName = "AuxiliarySketch" & strName
            partCAD.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            partCAD.AuxiliarySketch.Depth1 = 0
            partCAD.AuxiliarySketch.Depth2 = 0
            partCAD.Keyway.SketchCI.Entities = colKeyway(Me, 1)
            partCAD.Keyway.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            partCAD.Keyway.SketchCI.SketchName = "KeywaySketch"
            partCAD.Keyway.Name = "Keyway"
            partCAD.Keyway.IsCut = True

            Return partCAD
        End Get

    End Property

    ''' <summary>
    ''' Builds the closed half-section of the wheel that SketchRevolveBase revolves about the sketch
    ''' X axis. Each entity is added to the Collection and then fetched back with Item(Count), since
    ''' the Collection is 1-based, so its fields can be filled in.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property colRevolveGear() As Collection
        Get
            Dim i1 As Single = Inch
            Dim Line As New LineCI
            Dim arc As New ArcByCSECI
            Dim colEntities As New Collection
            ' Profile points, with column 0 as the axial position and column 1 as the radius. The
            ' points are the centre on the axis, the face end on the axis, the start of the face
            ' chamfer, the OD corner, the start of the throat relief, and (0, CD), the throat arc
            ' centre.
            Dim Sketch(6, 1) As Double

            'Draw Web Revolve
            Sketch(0, 0) = 0 : Sketch(0, 1) = 0
            Sketch(1, 0) = dblGearFaceWidth / 2 : Sketch(1, 1) = 0
            Sketch(2, 0) = dblGearFaceWidth / 2 : Sketch(2, 1) = dblGearOD / 2 - dblChamfer
            Sketch(3, 0) = dblGearFaceWidth / 2 - dblChamfer : Sketch(3, 1) = dblGearOD / 2
            Sketch(4, 0) = dblStartOfReliefRadius : Sketch(4, 1) = dblGearOD / 2
            Sketch(5, 0) = 0 : Sketch(5, 1) = dblCenterDistance - dblAddendumRadius
            Sketch(6, 0) = 0 : Sketch(6, 1) = dblCenterDistance


            ' The fine-pitch standard gives a flat-rimmed blank of six lines: side, chamfer, a
            ' straight OD line across the full width, the mirrored chamfer, the mirrored side, and
            ' a closing line on the axis. Every other standard gives eight entities, with a throat
            ' arc in the middle of the rim.
            Select Case m_strGearStandard
                Case Standards.Fine_Pitch_ASA_B6_9_1956
                    colEntities.Add(New LineCI)
                    Line = colEntities.Item(colEntities.Count)
                    Line.Xs = Sketch(1, 0) : Line.Ys = Sketch(1, 1) : Line.Xe = Sketch(2, 0) : Line.Ye = Sketch(2, 1)
                    Line.Restraint(0) = EntitiesCI.Restraints.Vertical
                    Line.constrain(0) = EntitiesCI.DimensionOrient.Horizontal : Line.DimensionPartner(0) = 0 : Line.DimensionName(0) = "Side1"

                    colEntities.Add(New LineCI)
                    Line = colEntities.Item(colEntities.Count)
                    Line.Xs = Sketch(2, 0) : Line.Ys = Sketch(2, 1) : Line.Xe = Sketch(3, 0) : Line.Ye = Sketch(3, 1)
                    Line.constrain(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal : Line.DimensionName(0) = "ChamferX"
                    Line.constrain(1) = EntitiesCI.DimensionOrient.FreeLengthVertical : Line.DimensionName(1) = "ChamferY"

                    colEntities.Add(New LineCI)
                    Line = colEntities.Item(colEntities.Count)
                    Line.Xs = Sketch(3, 0) : Line.Ys = Sketch(3, 1) : Line.Xe = -Sketch(3, 0) : Line.Ye = Sketch(3, 1)
                    Line.constrain(0) = EntitiesCI.DimensionOrient.Vertical : Line.DimensionPartner(0) = -1 : Line.DimensionName(0) = "OutsideDiameter"
                    ' Dimension text is placed halfway between the origin and the start of the
                    ' line.
                    Line.DimX(0) = Line.Xs / 2 : Line.DimY(0) = Line.Ys / 2

                    colEntities.Add(New LineCI)
                    Line = colEntities.Item(colEntities.Count)
                    Line.Xs = -Sketch(3, 0) : Line.Ys = Sketch(3, 1) : Line.Xe = -Sketch(2, 0) : Line.Ye = Sketch(2, 1)
                    Line.constrain(0) = EntitiesCI.DimensionOrient.Equal : Line.DimensionPartner(0) = 4
                    Line.constrain(1) = EntitiesCI.DimensionOrient.Perpendicular : Line.DimensionPartner(1) = 4

                    colEntities.Add(New LineCI)
                    Line = colEntities.Item(colEntities.Count)
                    Line.Xs = -Sketch(2, 0) : Line.Ys = Sketch(2, 1) : Line.Xe = -Sketch(1, 0) : Line.Ye = Sketch(1, 1)
                    Line.Restraint(0) = EntitiesCI.Restraints.Vertical
                    Line.constrain(0) = EntitiesCI.DimensionOrient.Horizontal : Line.DimensionPartner(0) = 4 : Line.DimensionName(0) = "FaceWidth"
                    Line.DimX(0) = Line.Xs / 2 : Line.DimY(0) = Line.Ys / 2

                    colEntities.Add(New LineCI)
                    Line = colEntities.Item(colEntities.Count)
                    ' Closing line along the revolve axis from −w/2 to +w/2. It is fixed so the
                    ' whole profile is anchored to the axis.
                    Line.Xs = -Sketch(1, 0) : Line.Ys = Sketch(1, 1) : Line.Xe = Sketch(1, 0) : Line.Ye = Sketch(1, 1)
                    Line.Restraint(0) = EntitiesCI.Restraints.Fixed

                Case Else
                    colEntities.Add(New LineCI)
                    Line = colEntities.Item(colEntities.Count)
                    Line.Xs = Sketch(1, 0) : Line.Ys = Sketch(1, 1) : Line.Xe = Sketch(2, 0) : Line.Ye = Sketch(2, 1)
                    Line.Restraint(0) = EntitiesCI.Restraints.Vertical
                    Line.constrain(0) = EntitiesCI.DimensionOrient.Horizontal : Line.DimensionPartner(0) = 0 : Line.DimensionName(0) = "Side1"

                    colEntities.Add(New LineCI)
                    Line = colEntities.Item(colEntities.Count)
                    Line.Xs = Sketch(2, 0) : Line.Ys = Sketch(2, 1) : Line.Xe = Sketch(3, 0) : Line.Ye = Sketch(3, 1)
                    Line.constrain(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal : Line.DimensionName(0) = "ChamferX"
                    Line.constrain(1) = EntitiesCI.DimensionOrient.FreeLengthVertical : Line.DimensionName(1) = "ChamferY"


                    colEntities.Add(New LineCI)
                    Line = colEntities.Item(colEntities.Count)
                    Line.Xs = Sketch(3, 0) : Line.Ys = Sketch(3, 1) : Line.Xe = Sketch(4, 0) : Line.Ye = Sketch(4, 1)
                    Line.constrain(0) = EntitiesCI.DimensionOrient.Vertical : Line.DimensionPartner(0) = -1 : Line.DimensionName(0) = "OutsideDiameter"
                    Line.DimX(0) = Line.Xs / 2 : Line.DimY(0) = Line.Ys / 2

                    colEntities.Add(New ArcByCSECI)
                    arc = colEntities.Item(colEntities.Count)
                    ' Throat arc from the relief start to its mirror, centred on the worm axis at
                    ' (0, CD). Its radius follows from that centre and the start point. For
                    ' example, a relief of 0.3, OD/2 = 1.6 and CD = 2.0 give √(0.3² + 0.4²) = 0.5.
                    arc.Xs = Sketch(4, 0) : arc.Ys = Sketch(4, 1) : arc.Xe = -Sketch(4, 0) : arc.Ye = Sketch(4, 1) : arc.Xc = Sketch(6, 0) : arc.Yc = Sketch(6, 1)
                    arc.Direction = -1
                    arc.constrain(0) = EntitiesCI.DimensionOrient.Diameter : arc.DimensionName(0) = "ThroatDiameter"
                    arc.constrain(1) = EntitiesCI.DimensionOrient.Vertical : arc.DimensionPartner(1) = 1 : arc.DimensionName(1) = "ThroatDistance"
                    arc.DimX(0) = Sketch(4, 0) / 2 : arc.DimY(0) = Sketch(4, 1) / 2

                    colEntities.Add(New LineCI)
                    Line = colEntities.Item(colEntities.Count)
                    ' This rim segment, from the mirrored relief start to the mirrored OD corner,
                    ' is made equal to and collinear with its counterpart on the +X side.
                    Line.Xs = -Sketch(4, 0) : Line.Ys = Sketch(4, 1) : Line.Xe = -Sketch(3, 0) : Line.Ye = Sketch(3, 1)
                    Line.constrain(0) = EntitiesCI.DimensionOrient.Equal : Line.DimensionPartner(0) = 2
                    Line.DimX(0) = Line.Xs / 2 : Line.DimY(0) = Line.Ys / 2
                    Line.constrain(1) = EntitiesCI.DimensionOrient.Colinear : Line.DimensionPartner(1) = 2

                    colEntities.Add(New LineCI)
                    Line = colEntities.Item(colEntities.Count)
                    Line.Xs = -Sketch(3, 0) : Line.Ys = Sketch(3, 1) : Line.Xe = -Sketch(2, 0) : Line.Ye = Sketch(2, 1)
                    Line.constrain(0) = EntitiesCI.DimensionOrient.Equal : Line.DimensionPartner(0) = 4
                    Line.constrain(1) = EntitiesCI.DimensionOrient.Perpendicular : Line.DimensionPartner(1) = 4

                    colEntities.Add(New LineCI)
                    Line = colEntities.Item(colEntities.Count)
                    Line.Xs = -Sketch(2, 0) : Line.Ys = Sketch(2, 1) : Line.Xe = -Sketch(1, 0) : Line.Ye = Sketch(1, 1)
                    Line.Restraint(0) = EntitiesCI.Restraints.Vertical
                    Line.constrain(0) = EntitiesCI.DimensionOrient.Horizontal : Line.DimensionPartner(0) = 6 : Line.DimensionName(0) = "FaceWidth"
                    Line.DimX(0) = Line.Xs / 2 : Line.DimY(0) = Line.Ys / 2

                    colEntities.Add(New LineCI)
                    Line = colEntities.Item(colEntities.Count)
                    ' Closes the eight-entity profile back to the starting point (w/2, 0) on the
                    ' axis.
                    Line.Xs = -Sketch(1, 0) : Line.Ys = Sketch(1, 1) : Line.Xe = Sketch(1, 0) : Line.Ye = Sketch(1, 1)
                    Line.Restraint(0) = EntitiesCI.Restraints.Fixed
            End Select


            Return colEntities
        End Get
    End Property
#End Region
End Class
