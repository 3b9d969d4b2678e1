' Builds one SOLIDWORKS part document from a GearTrax component object. The component is first
' asked for a PartFeaturesALL description of sketches and features, with intWorm choosing which
' builder produces it. That description is then replayed into a new part through the sketch,
' extrude, revolve, helix, loft, sweep, guide-curve and pattern helpers. Each tooth-forming step
' leaves its feature or features in myMates, and the last step that ran decides what the pattern
' step copies around the origin axis. Joined halves and an internal-spline bore are added to the
' same document with their own configurations and custom properties, and the CAD state saved after
' the part opens is restored before an optional save.
Imports System
Imports Microsoft.Win32
Imports System.Security.Permissions
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Reflection
Imports System.Data.SqlTypes
Imports Microsoft.VisualBasic.FileIO
Imports SldWorks
Imports SwConst
Imports SwCommands
Imports System.Windows.Forms
Imports GearTrax.DefaultGTX


Partial Friend Module CadRoutines
    ''' <summary>
    ''' Returns False when SOLIDWORKS is not running, when the new part cannot be opened, or when
    ''' SaveStates reports no open drawing. Otherwise it returns SaveCadPart's result when
    ''' strSaveName is non-empty, or True. S is late-bound, so PartCAD, Units, LengthUnits and
    ''' strName are resolved at run time and must exist on the object passed. intWorm picks the
    ''' feature builder: 0 is the generic PartCAD path, 1 to 4 are worm-set members, 10 and 11 are
    ''' ACME screw sets, and 12 to 15 are cycloidal sets.
    ''' </summary>
    Public Function CreatePartInCad(S As Object, myAP As AssyPosition, strSaveName As String, intWorm As Int16) As Boolean
        ' These hold how far each joined half reaches. They are filled in the joined-object loop
        ' and written into the bore revolve sketch near the end, and both stay 0 when there are no
        ' joined objects.
        Dim MatedSide1Width As Double
        Dim MatedSide2Width As Double
        ' Tag handed to ProcessCustomProperty naming which member of a set was built. It stays
        ' empty for the generic path and for the hob cases.
        Dim MateObject As String = ""
        ' Holds the tooth features that the pattern step copies. Every tooth step either clears
        ' and refills it or replaces it outright, so only the features from the last tooth step
        ' that produced one are patterned.
        Dim myMates As New Collection
        Dim swPart As SldWorks.PartDoc, swFeat As SldWorks.Feature, swSketchFeat As SldWorks.Feature = Nothing
        Dim objCADAxis As Object, objTooth As Object, objFeature As Object, ByCADFeature As Object, objCADFeat As Object, objCADHelixAxis As Object
        Dim objCADPlaneAtAngle As Object
        'Get access to the CAD Application
        objCAD = GetCAD()
        ' objCAD is not declared in this function, so the handle it receives stays available to
        ' the other routines called below and after this one returns.
        If objCAD Is Nothing Then
            MessageBox.Show(objOptions.CAD_Version.ToString & " was not started. See the options to select a different SOLIDWORKS version.", "GearTrax", MessageBoxButtons.OK)
            Return False
        End If

        'Create the CAD part based on the type of part selected
        Dim PartFeaturesALL As PartFeaturesALL = Nothing

        ' Any intWorm value not listed here, or a case 1 to 3 given something other than a
        ' WormGearSet, leaves PartFeaturesALL as Nothing. The steps below read its members without
        ' testing it, so callers must match intWorm to the type of S.
        Select Case intWorm
            Case 0 'non worm components
                PartFeaturesALL = S.PartCAD(myAP, False)
                MateObject = ""
            Case 1 'create a worm gear
                If TypeOf S Is WormGearSet Then
                    ' The shared creating-model flag is raised only while the worm-gear builder
                    ' runs and is lowered again after the type test.
                    DefaultGTX.objGearTeq.blnCreatingModel = True
                    Dim WGS As WormGearSet = CType(S, WormGearSet)
                    ' Non-enveloping and duplex worm-helical systems share the non-enveloping
                    ' builder, and every other enveloping system goes through PartCADGear.
                    If WGS.Enveloping_System = WormGearSet.Enveloping.Non_Enveloping Then
                        PartFeaturesALL = WGS.PartCADNonEnveloping(myAP, False)
                    ElseIf WGS.Enveloping_System = WormGearSet.Enveloping.Duplex_Worm_Helical Then
                        PartFeaturesALL = WGS.PartCADNonEnveloping(myAP, False)
                    Else
                        PartFeaturesALL = WGS.PartCADGear(myAP)
                    End If

                End If
                DefaultGTX.objGearTeq.blnCreatingModel = False
                MateObject = "Gear"
            Case 2 'create a worm
                If TypeOf S Is WormGearSet Then
                    DefaultGTX.objGearTeq.blnCreatingModel = True
                    Dim WGS As WormGearSet = CType(S, WormGearSet)
                    PartFeaturesALL = WGS.PartCADWorm
                    MateObject = "Worm"
                End If

            Case 3 'create a hobb reverse mesh
                If TypeOf S Is WormGearSet Then
                    Dim WGS As WormGearSet = CType(S, WormGearSet)
                    PartFeaturesALL = WGS.PartCADHobbRev2023
                End If
            Case 4 'create a geometrical hobb
                ' Unlike cases 1 to 3, this case and the ones after it cast S without a type test.
                ' A mismatched object therefore raises InvalidCastException at the cast.
                Dim WGS As WormGearSet = CType(S, WormGearSet)
                PartFeaturesALL = WGS.PartCADHobbDE
            Case 10 'create an acme screw nut
                Dim Nut As ACMEScrewThreadSet = CType(S, ACMEScrewThreadSet)
                PartFeaturesALL = Nut.PartCADNut
                MateObject = "Nut"
            Case 11 'create an acme screw 
                Dim Screw As ACMEScrewThreadSet = CType(S, ACMEScrewThreadSet)
                PartFeaturesALL = Screw.PartCADScrew
                MateObject = "Screw"
            Case 12 'create a cyclodial lobe
                Dim Rollers As CycloidalSet = CType(S, CycloidalSet)
                PartFeaturesALL = Rollers.PartCADLobes
                MateObject = "Lobes"
            Case 13 'create a cyclodial roller for the base plate
                Dim Rollers As CycloidalSet = CType(S, CycloidalSet)
                PartFeaturesALL = Rollers.PartCADPins(False)
                MateObject = "Pins"
            Case 14 'create cycloidal internal lobe hole
                Dim Rollers As CycloidalSet = CType(S, CycloidalSet)
                PartFeaturesALL = Rollers.PartCADLobesINT(myAP, False)
                MateObject = "Internal"
            Case 15 ' create cycloidal external lobe holes
                Dim Rollers As CycloidalSet = CType(S, CycloidalSet)
                PartFeaturesALL = Rollers.PartCADLobesEXT(myAP, False)
                MateObject = "External"
        End Select

        '##################################################################################################
        '#                   DIMENTION SCREW, AND ENVELOPING NUT WITH UNITS OF OBJECT                     #
        '##################################################################################################
        Dim dblCADScale As Double
        ' dblCADScale multiplies every model length handed to the sketch, extrude, plane, helix
        ' and guide-curve helpers below, which keeps all geometry in one unit system. The
        ' internal-spline bore later uses its own factor, taken from CadScale in the same way.
        dblCADScale = CadScale(S, CadUnits.ciM)
        '##################################################################################################
        '#                                       START NEW DRAWING                                        #
        '##################################################################################################
        Dim intCADUnits As Integer
        Dim intConfigurationChoice As Int16 = 1
        ' S.Units later picks the document unit system: 1 sets MMGS, 0 sets IPS, and any other
        ' value leaves the new part's own setting unchanged.
        intCADUnits = S.Units
        Dim CADFeatureAxis As Object = Nothing

        If intWorm = 0 Then
            ' Both branches open the new part with S's length-unit text, so the unit name travels
            ' with the component rather than with the CAD options.
            swPart = StartNewPart(objCAD, S.LengthUnits.ToString)
        Else
            swPart = StartNewPart(objCAD, S.LengthUnits.ToString)
        End If

        'Check if CAD properly started and change to the defined drafting standard
        If swPart Is Nothing Then 'Quit since an error occured
            MessageBox.Show("Cannot start a new part document in CAD. Reducing the number of open CAD documents and try again.", "GearTrax", MessageBoxButtons.OK)
            Return False
        End If

        ' View orientation and hidden-edge display are set on the new document before any geometry
        ' is added.
        SetToIsometricView()
        SetToHiddenEdgeRendering()

        'Assign a configuration to the part.
        swConfigMgr = swPart.ConfigurationManager
        ' A "GearTrax" configuration is added with "Default" as its parent. ActiveConfiguration is
        ' then read back, so swConfig and objCustPropMgr refer to whatever configuration is
        ' active, and the later custom-property steps use that manager.
        swConfig = swConfigMgr.AddConfiguration("GearTrax", "Created by GearTrax", S.strName & ".a", 0, "Default", "This configuration is used for annotating the individual component.")
        swConfig = swConfigMgr.ActiveConfiguration
        Try
            ' A failure here only shows a message. Building continues with objCustPropMgr left
            ' holding its previous value.
            objCustPropMgr = swConfig.CustomPropertyManager
        Catch Exept As Exception
            MessageBox.Show("Error starting the CustomPropertyManager.", "GearTrax", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        End Try
        '##################################################################################################
        '#                               SAVE THE CURRENT STATE OF CAD                                    #
        '##################################################################################################
        Dim blnNewCADDrawingOpen As Boolean
        ' SaveStates is paired with RestoreStates near the end, after all modelling. A False flag
        ' means no new drawing is open, and the function stops before any geometry is made.
        SaveStates(objCAD, swPart, blnNewCADDrawingOpen)
        If blnNewCADDrawingOpen = False Then
            MessageBox.Show("CAD could not be started.")
            Return False
        End If


        '###################################################################################################
        '#       SET THE PROPER UNITS AND DISABLE THE OPTIONS PREFERENCE TO PROMMPT FOR SELECTION          #
        '###################################################################################################
        Select Case intCADUnits
            Case 1
                swPart.Extension.SetUserPreferenceInteger(swUserPreferenceIntegerValue_e.swUnitSystem, 0, swUnitSystem_e.swUnitSystem_MMGS)
            Case 0
                swPart.Extension.SetUserPreferenceInteger(swUserPreferenceIntegerValue_e.swUnitSystem, 0, swUnitSystem_e.swUnitSystem_IPS)
        End Select

        '##################################################################################################
        '#               CREATE THE UNIT AXIS USED FOR MATING WITHIN AN ASSEMBLY                          #
        '##################################################################################################

        'Create the cylindrical axis at 0,0,0
        objCADAxis = CreateCadAxisAt00(swPart, PartFeaturesALL.Pattern.Plane)

        '##################################################################################################
        '#                                   CREATE THE SLICE WITH THE TOOTH                              #
        '##################################################################################################
        'Create the tooth area
        'Select whether this is a Spur, Cycloidal or other system
        'and draw a plane build parallel to the top plane on the given with the offset
        If Not PartFeaturesALL.SketchExtrudeBase.SketchCI.Entities Is Nothing Then
            ' The base extrude runs only when the description supplies entities. CADFeatureAxis,
            ' still Nothing here, is passed to every DrawSketch call that may need an axis, and
            ' the hub, taper-bore and bushing revolves further down run only once it is
            ' non-Nothing. The origin axis built just above (objCADAxis) is the one both pattern
            ' steps later use.
            swSketchFeat = DrawSketch(swPart, PartFeaturesALL.SketchExtrudeBase.SketchCI.Entities,
                                              PartFeaturesALL.SketchExtrudeBase.SketchCI.Plane, Nothing, CADFeatureAxis,
                                              PartFeaturesALL.SketchExtrudeBase.SketchCI.SketchName, PartFeaturesALL.SketchRevolveBase.Axis, dblCADScale, 0, False)
            'Perform the extrude cut             
            swFeat = ExtrudeSketchCI(swPart, swSketchFeat, False, False, PartFeaturesALL.SketchExtrudeBase.Depth1, PartFeaturesALL.SketchExtrudeBase.Depth2, dblCADScale, PartFeaturesALL.SketchExtrudeBase.Name, PartFeaturesALL.SketchExtrudeBase.intSideSE)
        End If

        '#######################################################################################################
        If Not PartFeaturesALL.SketchRevolveBase.SketchCI.Entities Is Nothing Then
            ' A revolved base can be built after, or instead of, the extruded base. Each base is
            ' skipped when its entity collection is Nothing.
            swSketchFeat = DrawSketch(swPart, PartFeaturesALL.SketchRevolveBase.SketchCI.Entities,
                                              PartFeaturesALL.SketchRevolveBase.SketchCI.Plane, Nothing, CADFeatureAxis,
                                              PartFeaturesALL.SketchRevolveBase.SketchCI.SketchName, PartFeaturesALL.SketchRevolveBase.Axis, dblCADScale, 0, False)
            objCADFeat = RevolveSketchCI(swPart, swSketchFeat, CADFeatureAxis, PartFeaturesALL.SketchRevolveBase.Degrees, PartFeaturesALL.SketchRevolveBase.Name, PartFeaturesALL.SketchRevolveBase.IsCut)
        End If
        'Create a new sketch of the rack or spur gear tooth profile and then insert the tooth cut
        If Not PartFeaturesALL.SketchExtrudeTooth Is Nothing Then
            ' Internal tooth forms are flagged to DrawSketch through its last argument. Internal
            ' splines always set the flag, and spur gears set it only when configured as Internal.
            Dim blnInternalSketch As Boolean = False
            If TypeOf S Is SplineInternal Then blnInternalSketch = True
            If TypeOf S Is GearTrax.Spur Then
                Dim GPart As GearTrax.Spur = CType(S, GearTrax.Spur)
                If GPart.External_Internal_Rack = GearTrax.Spur.ExternalInternalRack.Internal Then
                    blnInternalSketch = True
                End If
            End If

            swSketchFeat = DrawSketch(swPart, PartFeaturesALL.SketchExtrudeTooth.SketchCI.Entities,
                                              PartFeaturesALL.SketchExtrudeTooth.SketchCI.Plane, Nothing, CADFeatureAxis,
                                              PartFeaturesALL.SketchExtrudeTooth.SketchCI.SketchName, Nothing, dblCADScale, 0, blnInternalSketch)
            ' When the tooth sketch or its extrude comes back Nothing, myMates keeps whatever it
            ' held. In that case this step adds nothing to be patterned.
            If Not swSketchFeat Is Nothing Then
                'Perform the extrude cut
                objFeature = ExtrudeSketchCI(swPart, swSketchFeat, PartFeaturesALL.SketchExtrudeTooth.IsCut, False, PartFeaturesALL.SketchExtrudeTooth.Depth1, PartFeaturesALL.SketchExtrudeTooth.Depth2, dblCADScale, PartFeaturesALL.SketchExtrudeTooth.Name, PartFeaturesALL.SketchExtrudeTooth.intSideSE)
                If Not objFeature Is Nothing Then
                    myMates.Clear()
                    myMates.Add(objFeature)
                End If
            End If
        End If
        '###########################################################################################
        '#   CUT THE HELIX CUT IF THE HELIX ANGLE IS NOT ZERO (WORMS, NON-ENVELOPING HOBBS, ETC)
        '###########################################################################################
        If PartFeaturesALL.HelicalRackTooth.CutName <> "" Then
            ' An empty CutName means there is no helical rack tooth. Otherwise the tooth is
            ' sketched and extruded by dblHelixDepth on both sides, with 1 as the side argument.
            Dim objHelicalGear As HelicalRackCI = PartFeaturesALL.HelicalRackTooth
            Dim helixPlane1 As Object = Nothing 'Create an angular plane to revolve the gear.
            ' A plane tilted by the helix angle about an axis on the Right plane is built when
            ' that angle is non-zero. It is also built for a reverse-mesh hob (intWorm 3), even at
            ' 0 degrees. FlipPlaneDirection selects left hand instead of right hand. With a zero
            ' angle and any other intWorm, helixPlane1 stays Nothing and the profile is drawn on
            ' the Origin plane alone.
            If objHelicalGear.dblHelixAngle <> 0 Or intWorm = 3 Then
                ByCADFeature = CreateCadAxisAt00(swPart, PartFeaturesALL.PlanesCI.Right)
                If PartFeaturesALL.HelicalRackTooth.FlipPlaneDirection = False Then
                    helixPlane1 = CreatePlaneAtAngle(swPart, ByCADFeature, PartFeaturesALL.PlanesCI.Top, objHelicalGear.dblHelixAngle, HelixDirection.Right_Hand)
                Else
                    helixPlane1 = CreatePlaneAtAngle(swPart, ByCADFeature, PartFeaturesALL.PlanesCI.Top, objHelicalGear.dblHelixAngle, HelixDirection.Left_Hand)
                End If
            End If
            objTooth = DrawSketch(swPart, objHelicalGear.SketchCI.Entities,
                                  PartFeaturesALL.PlanesCI.Origin, helixPlane1, Nothing,
                                  objHelicalGear.SketchName, Nothing, dblCADScale, 0, False)
            ' The sketch is closed before ExtrudeSketchCI runs, as in the other
            ' sketch-then-feature pairs of the helical steps.
            DeactivateSketch(swPart)
            objFeature = ExtrudeSketchCI(swPart, objTooth, objHelicalGear.IsCut, False, objHelicalGear.dblHelixDepth, objHelicalGear.dblHelixDepth, dblCADScale, objHelicalGear.CutName, 1)
            If Not objFeature Is Nothing Then
                'Add the objactive feature to the myMates collection so it can be added to the cosmetic threads
                myMates.Clear()
                myMates.Add(objFeature)
            End If
            objHelicalGear = Nothing
        End If

        '########################################################################################################
        '#       CUT THE HELIX CUT (WHICH IS A CUT THROUGH TOOTH USED TO CREATE HELICAL GEARS)
        '######################################################################################################
        If PartFeaturesALL.HelicalGearTooth.CutName <> "" Then
            ' For a helical gear tooth, CreateHelix is called with a thread count of 1 and returns
            ' a collection whose first item is handed to InsertHelixCut as its axis. HelixAxis
            ' starts as Nothing and is passed both to CreateHelix and to DrawSketch as the
            ' sketch's plane argument.
            Dim objHelix As HelixCI = PartFeaturesALL.HelicalGearTooth
            Dim HelixAxis As Object = Nothing 'Create a unit axis used for rotating the helix
            Dim colHelix As Collection = CreateHelix(swPart, swSketchFeat, objHelix.dblHelixDiameter, objHelix.dblYc, 1, objHelix.StartPlane, objHelix.dblPlaneOffset, objHelix.HelixPlane, objHelix.HelixPlaneName, objHelix.dblWormLead, objHelix.Reversed, objHelix.Clockwise, objHelix.FlipPlaneDirection, objHelix.SketchName, objHelix.HelixName, HelixAxis, dblCADScale)
            objCADHelixAxis = colHelix.Item(1)
            swSketchFeat = DrawSketch(swPart, objHelix.SketchCI.Entities,
                                              objHelix.SketchCI.Plane, HelixAxis, Nothing,
                                              objHelix.SketchCI.SketchName, Nothing, dblCADScale, 0, False)
            DeactivateSketch(swPart)
            ' InsertHelixCut's returned collection replaces myMates rather than being added to it,
            ' so any rack-tooth feature from the step above is no longer patterned.
            myMates = InsertHelixCut(swPart, swSketchFeat, objCADHelixAxis, objHelix.CutName, True)
            objHelix = Nothing
        End If
        '#########################################################################################################
        '#    CREATE THE LOFTED TOOTH CUT IF ONE IS REQUESTED                                                    #
        '#########################################################################################################
        Dim arraySketchedPoints(PartFeaturesALL.SketchLoftTooth.intSketches - 1, 2) As Double
        ' arraySketchedPoints has one row per loft section and three columns. With intSketches = 5
        ' it is indexed (0..4, 0..2). Each row holds the first two values of the section's first
        ' spline plus a third value chosen by the section type. A row whose first entity is not a
        ' SplineCI keeps its default zeros, because the cast failure is caught and ignored.
        If Not PartFeaturesALL.SketchLoftTooth.Sketch(0) Is Nothing Then
            ' Worm wheels cut by the Cavity method skip the loft entirely, and the empty Then
            ' branch is that skip.
            If intWorm = 1 And PartFeaturesALL.WormWheelCutMethod = PartFeaturesALL.WormWheelCutType.Cavity Then
            Else
                Dim LoftCurves As New Microsoft.VisualBasic.Collection
                Dim objCADPlaneAlignedWithAxis As Object = Nothing
                'Loop thru the sketches and draw each cross-section

                For I As Int16 = 0 To PartFeaturesALL.SketchLoftTooth.intSketches - 1
                    'Draw each cross-section
                    If PartFeaturesALL.SketchLoftTooth.Sketch(I).Plane = PartFeaturesALL.PlanesCI.WormGearHobbAxis Then
                        'Create a cad axis and plane for angular pitch teeth with an angular pitch at 0,0,0
                        If objCADPlaneAlignedWithAxis Is Nothing Then objCADPlaneAlignedWithAxis = CreateCadAxisAtWormCavityCut2023(swPart, PartFeaturesALL.SketchLoftTooth.dblWormAxisDist, dblCADScale)
                        ' The axis for hob-axis sections is built once, on the first such section,
                        ' and reused afterwards. Each section then gets its own plane, rotated
                        ' from Top about that axis by its dblPlaneAngle, always right hand.
                        objCADPlaneAtAngle = CreatePlaneAtAngle(swPart, objCADPlaneAlignedWithAxis, PartFeaturesALL.PlanesCI.Top, PartFeaturesALL.SketchLoftTooth.Sketch(I).dblPlaneAngle, HelixDirection.Right_Hand)
                        objTooth = DrawSketch(swPart, PartFeaturesALL.SketchLoftTooth.Sketch(I).Entities, PartFeaturesALL.PlanesCI.Origin, objCADPlaneAtAngle, CADFeatureAxis,
                                              PartFeaturesALL.SketchLoftTooth.Sketch(I).SketchName, Nothing, dblCADScale, 0, False)
                        Dim objPointCI As SplineCI
                        Try
                            ' Entities(1) is the first item of a 1-based VB Collection. Its DB(0)
                            ' to DB(2) fill this section's row, including the third column.
                            objPointCI = CType(PartFeaturesALL.SketchLoftTooth.Sketch(I).Entities(1), SplineCI)
                            arraySketchedPoints(I, 0) = objPointCI.DB(0)
                            arraySketchedPoints(I, 1) = objPointCI.DB(1)
                            arraySketchedPoints(I, 2) = objPointCI.DB(2)
                        Catch ex As Exception
                        End Try
                        ' Sections are added to LoftCurves in loop order, and that is the order
                        ' InsertLoft receives them in.
                        LoftCurves.Add(objTooth)
                        DeactivateSketch(swPart)
                    ElseIf PartFeaturesALL.SketchLoftTooth.Sketch(I).Plane = PartFeaturesALL.PlanesCI.WormGearToothByWormAxis Then
                        '########################################################################################################
                        '#                   3-D SKETCHES
                        '# USE 3D SKETCHES IF the plane is a worm axis line plane for a worm wheel tooth 
                        '########################################################################################################
                        If objCADPlaneAlignedWithAxis Is Nothing Then objCADPlaneAlignedWithAxis = CreateCadAxisAtWorm(swPart, PartFeaturesALL.SketchLoftTooth.dblWormAxisDist, dblCADScale)
                        ' Worm-axis sections differ from hob-axis sections only in the axis
                        ' builder called above. Both branches share objCADPlaneAlignedWithAxis, so
                        ' a loft that mixes the two plane kinds reuses whichever axis was built
                        ' first.
                        objCADPlaneAtAngle = CreatePlaneAtAngle(swPart, objCADPlaneAlignedWithAxis, PartFeaturesALL.PlanesCI.Top, PartFeaturesALL.SketchLoftTooth.Sketch(I).dblPlaneAngle, HelixDirection.Right_Hand)
                        objTooth = DrawSketch(swPart, PartFeaturesALL.SketchLoftTooth.Sketch(I).Entities, PartFeaturesALL.PlanesCI.Origin, objCADPlaneAtAngle, CADFeatureAxis,
                                              PartFeaturesALL.SketchLoftTooth.Sketch(I).SketchName, Nothing, dblCADScale, 0, False)
                        Dim objPointCI As SplineCI
                        Try
                            'Worm Wheel Tooth by Worm Axis
                            objPointCI = CType(PartFeaturesALL.SketchLoftTooth.Sketch(I).Entities(1), SplineCI)
                            arraySketchedPoints(I, 0) = objPointCI.DB(0)
                            arraySketchedPoints(I, 1) = objPointCI.DB(1)
                            arraySketchedPoints(I, 2) = objPointCI.DB(2)
                        Catch ex As Exception
                        End Try
                        LoftCurves.Add(objTooth)
                        DeactivateSketch(swPart)
                    Else
                        ' The default indexer SketchLoftTooth(I) gives section I's offset. An
                        ' offset that rounds to 0 at four decimals, such as 0.00004, is sketched
                        ' on the Front plane. A larger one, such as 0.0001, gets its own offset
                        ' plane.
                        If Math.Round(PartFeaturesALL.SketchLoftTooth(I), 4) = 0 Then
                            objTooth = DrawSketch(swPart, PartFeaturesALL.SketchLoftTooth.Sketch(I).Entities, PartFeaturesALL.PlanesCI.Front, Nothing, CADFeatureAxis,
                                                  PartFeaturesALL.SketchLoftTooth.Sketch(I).SketchName, Nothing, dblCADScale, 0, False)
                            Dim objPointCI As SplineCI
                            Try
                                objPointCI = CType(PartFeaturesALL.SketchLoftTooth.Sketch(I).Entities(1), SplineCI)
                                arraySketchedPoints(I, 0) = objPointCI.DB(0)
                                arraySketchedPoints(I, 1) = objPointCI.DB(1)
                                ' Front-plane sections store 0 as their third value, matching
                                ' their zero offset.
                                arraySketchedPoints(I, 2) = 0
                            Catch ex As Exception
                            End Try
                            LoftCurves.Add(objTooth)
                        Else
                            'Create the tooth plane used for creating the loft and then draw the tooth
                            Dim stringOffsetPlaneName As String = strPlane(swPart, PartFeaturesALL.SketchLoftTooth.Offsetplane.GetHashCode)

                            ' The base plane's name comes from strPlane for the configured
                            ' Offsetplane and is resolved to a plane object. A new plane named
                            ' "ToothPlane" plus the index is then offset from it by the scaled
                            ' section offset, in the direction given by blnPlaneDirection(I). For
                            ' example, an offset of 12 with a factor of 0.001 places the plane
                            ' 0.012 away.
                            Dim objCADAxisOrPlaneByName As Object = GetPlaneObjectByName(swPart, stringOffsetPlaneName)
                            Dim ToothPlane As Object = CreatePlaneAtOffset(swPart, objCADAxisOrPlaneByName, PartFeaturesALL.PlanesCI.Origin, PartFeaturesALL.SketchLoftTooth(I) * dblCADScale, PartFeaturesALL.SketchLoftTooth.blnPlaneDirection(I), "ToothPlane" & I.ToString)
                            objTooth = DrawSketch(swPart, PartFeaturesALL.SketchLoftTooth.Sketch(I).Entities, PartFeaturesALL.PlanesCI.Origin, ToothPlane, CADFeatureAxis,
                                                  PartFeaturesALL.SketchLoftTooth.Sketch(I).SketchName, Nothing, dblCADScale, 0, False)
                            Try
                                Dim objPointCI As Object = PartFeaturesALL.SketchLoftTooth.Sketch(I).Entities.Item(1)
                                ' The third column stores the raw, unscaled offset, and
                                ' CreateGuideCurve receives dblCADScale separately.
                                arraySketchedPoints(I, 2) = PartFeaturesALL.SketchLoftTooth(I)
                                If TypeOf objPointCI Is SplineCI Then
                                    arraySketchedPoints(I, 0) = objPointCI.DB(0)
                                    arraySketchedPoints(I, 1) = objPointCI.DB(1)
                                End If
                            Catch ex As Exception
                            End Try
                            LoftCurves.Add(objTooth)
                        End If
                        DeactivateSketch(swPart)
                    End If
                Next
                DeactivateSketch(swPart)
                'If there is a worm critical sketch draw a guide curve for the loft
                myMates.Clear()
                ' CreateGuideCurve builds from the collected rows. When it reports success the
                ' loft is given the curve name "GuideCurve", and otherwise it gets an empty name.
                Dim blnGuideCurve As Boolean = CreateGuideCurve(swPart, arraySketchedPoints, dblCADScale, "GuideCurve")
                Dim strGuideCurve As String = ""
                If blnGuideCurve = True Then strGuideCurve = "GuideCurve"
                ' Because myMates was cleared just before, the loft feature becomes its only
                ' member.
                myMates.Add(InsertLoft(swPart, LoftCurves, PartFeaturesALL.SketchLoftTooth.Name, PartFeaturesALL.SketchLoftTooth.IsCut, strGuideCurve))
            End If
        End If

        '#######################################################################################
        '#                    CREATE TOOTH CUT WHERE A SWEEP FEATURE IS USED
        '#######################################################################################
        If Not PartFeaturesALL.Sweep.Name = "" Then CreateCompleteBevelToothCut(PartFeaturesALL, swPart, dblCADScale, myMates)
        '#######################################################################################
        '#                    CREATE A CAD WORM HELIX CUT
        '#######################################################################################
        If PartFeaturesALL.WormHelix.HelixName <> "" Then
            ' For a worm thread, CreateHelix gets a zero vertical offset and the worm's thread
            ' count, and uses the shared WormHelixPlane instead of the helix's own plane. The
            ' resulting collection replaces myMates, and objHelix.IsCut is passed through, whereas
            ' the gear helix calls always pass True.
            Dim objHelix As HelixCI = PartFeaturesALL.WormHelix
            Dim HelixAxis As Object = Nothing 'Create a unit axis used for rotating the helix
            Dim colHelix As Collection = CreateHelix(swPart, swSketchFeat, objHelix.dblHelixDiameter, 0, objHelix.intWormThreads, objHelix.StartPlane, objHelix.dblPlaneOffset, PartFeaturesALL.PlanesCI.WormHelixPlane, objHelix.HelixPlaneName, objHelix.dblWormLead, objHelix.Reversed, objHelix.Clockwise, objHelix.FlipPlaneDirection, objHelix.SketchName, objHelix.HelixName, HelixAxis, dblCADScale)
            objCADHelixAxis = colHelix.Item(1)
            swSketchFeat = DrawSketch(swPart, objHelix.SketchCI.Entities,
                                      objHelix.SketchCI.Plane, Nothing, Nothing,
                                      objHelix.SketchCI.SketchName, Nothing, dblCADScale, 0, False)
            DeactivateSketch(swPart)

            myMates = InsertHelixCut(swPart, swSketchFeat, objCADHelixAxis, objHelix.CutName, objHelix.IsCut)

            objHelix = Nothing
        ElseIf PartFeaturesALL.GuideCurveSet.Name <> "" Then
            ' Guide-curve tooth cuts run only when no worm helix is named. The two recognised set
            ' names differ only in the last flag, which is True for the duplex set, and any other
            ' name builds nothing here.
            If PartFeaturesALL.GuideCurveSet.Name = "GuideCurveDuplex" Then
                myMates = CreateToothCutByGuideCurves(objCAD, swPart, PartFeaturesALL.GuideCurveSet, dblCADScale, 0, True)
            ElseIf PartFeaturesALL.GuideCurveSet.Name = "GuideCurveDE" Then
                myMates = CreateToothCutByGuideCurves(objCAD, swPart, PartFeaturesALL.GuideCurveSet, dblCADScale, 0, False)
            End If
        End If
        '#######################################################################################
        '#                    CREATE A CAD WORMGEAR HELIX CUT
        '#######################################################################################
        If PartFeaturesALL.WormGearHelix.HelixName <> "" Then
            ' For a worm-gear helix, the helix is built first. A plane named ToothPlaneName is
            ' then placed dblYc times the scale from the ToothStartPlane, with the direction flag
            ' False, and the tooth profile is sketched on it before the cut replaces myMates.
            Dim objHelix As HelixCI = PartFeaturesALL.WormGearHelix
            Dim HelixAxis As Object = New Object
            'Create an axis to extrude the loft to

            Dim colHelix As Collection = CreateHelix(swPart, swSketchFeat, objHelix.dblHelixDiameter, objHelix.dblYc, objHelix.intWormThreads, objHelix.StartPlane, objHelix.dblPlaneOffset, PartFeaturesALL.PlanesCI.WormHelixPlane, objHelix.HelixPlaneName, objHelix.dblWormLead, objHelix.Reversed, objHelix.Clockwise, objHelix.FlipPlaneDirection, objHelix.SketchName, objHelix.HelixName, HelixAxis, dblCADScale)
            objCADHelixAxis = colHelix.Item(1)

            Dim stringOffsetPlaneName As String = strPlane(swPart, PartFeaturesALL.WormGearHelix.ToothStartPlane.GetHashCode)
            Dim objCADAxisOrPlaneByName As Object = GetPlaneObjectByName(swPart, stringOffsetPlaneName)
            objCADAxisOrPlaneByName = CreatePlaneAtOffset(swPart, objCADAxisOrPlaneByName, PartFeaturesALL.PlanesCI.Origin, PartFeaturesALL.WormGearHelix.dblYc * dblCADScale, False, PartFeaturesALL.WormGearHelix.ToothPlaneName)

            swSketchFeat = DrawSketch(swPart, objHelix.SketchCI.Entities,
                                              objHelix.SketchCI.Plane, objCADAxisOrPlaneByName, Nothing,
                                              objHelix.SketchCI.SketchName, Nothing, dblCADScale, 0, False)
            DeactivateSketch(swPart)

            'Perform the cut extrude to create the helix
            myMates = InsertHelixCut(swPart, swSketchFeat, objCADHelixAxis, objHelix.CutName, True)

            objHelix = Nothing
        End If

        '############################################################################################
        '#     IF PATTERNS ARE REQUESTED, FIRST CREATE THE CIRCULAR OR LINEAR PATTERN
        '#     CREATE A GO / NO GO GAUGE BY PATTERNING (LINEAR OR CIRCULAR) AND CUT EXTRUDING TEETH
        '#     WHERE THE GO AND NO GO SIDE OF THE GAUGE ARE NOT PATTERNED
        '############################################################################################
        If Not myMates Is Nothing Then 'Pattern the cut extrude
            ' Patterning runs only when some tooth step left features in myMates. The name of the
            ' first feature and the name of the origin axis identify them to the pattern helpers,
            ' which also receive the whole collection.
            If myMates.Count > 0 Then
                Dim objCircularPattern As Object = New Object
                If PartFeaturesALL.Pattern.PatternType = EntitiesCI.PatternType.Circular Then
                    ' A failed circular pattern is reported in a message box, and building carries
                    ' on with the unpatterned tooth.
                    Try
                        objCircularPattern = PatternCircularCI(objCAD, swPart, CType(myMates.Item(1), Object).Name,
                                                               myMates, CType(objCADAxis, Object).Name, objCADAxis, PartFeaturesALL.Pattern.TeethToPattern,
                                                               PartFeaturesALL.Pattern.TeethToPatternGoNoGoSector, PartFeaturesALL.Pattern.RepeatIncrement,
                                                               PartFeaturesALL.Pattern.Name, PartFeaturesALL.Pattern.blnGeoPattern, 0.1)
                    Catch ex As Exception
                        MessageBox.Show("The circular pattern could not be created.", "GearTrax", MessageBoxButtons.OK)
                    End Try
                ElseIf PartFeaturesALL.Pattern.PatternType = EntitiesCI.PatternType.Linear Then
                    Try
                        ' The linear spacing is RepeatIncrement multiplied by the fixed factor
                        ' 0.0254 rather than by dblCADScale.
                        objCircularPattern = PatternLinearCI(objCAD, swPart, CType(myMates.Item(1), Object).Name,
                                                               myMates, CType(objCADAxis, Object).Name, objCADAxis, PartFeaturesALL.Pattern.TeethToPattern,
                                                               PartFeaturesALL.Pattern.RepeatIncrement * 0.0254, PartFeaturesALL.Pattern.Name)
                    Catch ex As Exception
                        MessageBox.Show("The linear pattern could not be created.", "GearTrax", MessageBoxButtons.OK)
                    End Try
                End If
            End If
            ' Mirroring is chained by name. TeethCutExtrude is mirrored about Plane1 into Mirror1,
            ' then Mirror1 is mirrored about Plane2 into Mirror2, so the second call depends on
            ' the first having made Mirror1. This block sits outside the count test, so it also
            ' runs when myMates is empty.
            If PartFeaturesALL.MirrorDouble.blnCreate Then
                MirrorCI(objCAD, swPart, "TeethCutExtrude", PartFeaturesALL.MirrorDouble.Plane1, "Mirror1")
                MirrorCI(objCAD, swPart, "Mirror1", PartFeaturesALL.MirrorDouble.Plane2, "Mirror2")
            End If
        End If
        'Create the hub sketch using two revolves, each side ot the shaft at 90 degrees

        swSketchFeat = DrawSketch(swPart, PartFeaturesALL.HubRevolve1.SketchCI.Entities,
                                            PartFeaturesALL.HubRevolve1.SketchCI.Plane, Nothing, CADFeatureAxis,
                                            PartFeaturesALL.HubRevolve1.SketchCI.SketchName, PartFeaturesALL.SketchRevolveBase.Axis, dblCADScale, 0, False)
        ' Each hub side is sketched unconditionally but revolved only when both the sketch and
        ' CADFeatureAxis exist. Both sides pass the base revolve's Axis to DrawSketch.
        If Not swSketchFeat Is Nothing Then
            If Not CADFeatureAxis Is Nothing Then
                objCADFeat = RevolveSketchCI(swPart, swSketchFeat, CADFeatureAxis, PartFeaturesALL.HubRevolve1.Degrees, PartFeaturesALL.HubRevolve1.Name, PartFeaturesALL.HubRevolve1.IsCut)
            End If
        End If
        ' The second hub side follows the same rule as the first, using its own degrees, name and
        ' cut flag.
        swSketchFeat = DrawSketch(swPart, PartFeaturesALL.HubRevolve2.SketchCI.Entities,
                                      PartFeaturesALL.HubRevolve2.SketchCI.Plane, Nothing, CADFeatureAxis,
                                      PartFeaturesALL.HubRevolve2.SketchCI.SketchName, PartFeaturesALL.SketchRevolveBase.Axis, dblCADScale, 0, False)
        If Not swSketchFeat Is Nothing Then
            If Not CADFeatureAxis Is Nothing Then
                objCADFeat = RevolveSketchCI(swPart, swSketchFeat, CADFeatureAxis, PartFeaturesALL.HubRevolve2.Degrees, PartFeaturesALL.HubRevolve2.Name, PartFeaturesALL.HubRevolve2.IsCut)
            End If
        End If

        '####################################################################################################
        '#        CREATE A CONICAL BORE WHEN A WORM IS CONFIGURED TO BE LOCKED ON A NON RIGIFFY SHAFT
        '####################################################################################################
        If Not PartFeaturesALL.TaperBoreRevolve.SketchCI.Entities Is Nothing Then
            ' The taper bore revolve is built only when its entity collection is present and
            ' non-empty, and it supplies its own Axis rather than the base revolve's.
            If PartFeaturesALL.TaperBoreRevolve.SketchCI.Entities.Count > 0 Then
                swSketchFeat = DrawSketch(swPart, PartFeaturesALL.TaperBoreRevolve.SketchCI.Entities,
                                                  PartFeaturesALL.TaperBoreRevolve.SketchCI.Plane, Nothing, CADFeatureAxis,
                                                  PartFeaturesALL.TaperBoreRevolve.SketchCI.SketchName, PartFeaturesALL.TaperBoreRevolve.Axis, dblCADScale, 0, False)
                If Not swSketchFeat Is Nothing Then
                    If Not CADFeatureAxis Is Nothing Then
                        objCADFeat = RevolveSketchCI(swPart, swSketchFeat, CADFeatureAxis, PartFeaturesALL.TaperBoreRevolve.Degrees, PartFeaturesALL.TaperBoreRevolve.Name, PartFeaturesALL.TaperBoreRevolve.IsCut)
                    End If
                End If
            End If
        End If

        If Not PartFeaturesALL.Keyway.SketchCI.Entities Is Nothing Then
            If PartFeaturesALL.Keyway.SketchCI.Entities.Count > 0 Then
                swSketchFeat = DrawSketch(swPart, PartFeaturesALL.Keyway.SketchCI.Entities,
                                                  PartFeaturesALL.Keyway.SketchCI.Plane, Nothing, Nothing,
                                                  PartFeaturesALL.Keyway.SketchCI.SketchName, Nothing, dblCADScale, 0, False)
                ' When both keyway depths are 0, the extrude is called with its fourth argument
                ' True and zero depths. Otherwise the two depths are passed with that argument
                ' False. In both cases the keyway sketch receives no feature axis.
                If PartFeaturesALL.Keyway.Depth1 = 0 And PartFeaturesALL.Keyway.Depth2 = 0 Then
                    objFeature = ExtrudeSketchCI(swPart, swSketchFeat, PartFeaturesALL.Keyway.IsCut, True, 0, 0, dblCADScale, PartFeaturesALL.Keyway.Name, 1)
                Else
                    objFeature = ExtrudeSketchCI(swPart, swSketchFeat, PartFeaturesALL.Keyway.IsCut, False, PartFeaturesALL.Keyway.Depth1, PartFeaturesALL.Keyway.Depth2, dblCADScale, PartFeaturesALL.Keyway.Name, 1)
                End If
            End If
        End If

        '#############################################################################################
        '#    CREATE AUXILIARY SKETCHES SO THEY ARE AVAILABLE WHEN THE USER INTERACTS WITH THE MODEL
        '#############################################################################################
        If Not PartFeaturesALL.AuxiliarySketch.SketchCI.Entities Is Nothing Then
            ' The auxiliary sketch is drawn and then closed without any feature being made from
            ' it.
            swSketchFeat = DrawSketch(swPart, PartFeaturesALL.AuxiliarySketch.SketchCI.Entities,
                               PartFeaturesALL.AuxiliarySketch.SketchCI.Plane, Nothing, Nothing,
                               PartFeaturesALL.AuxiliarySketch.SketchCI.SketchName, Nothing, dblCADScale, 0, False)
            DeactivateSketch(swPart)
        End If

        '#############################################################################################
        '#    ADD SOME INFORMATION TO THE CAD MODEL'S CUSTOM PROPERTIES
        '#############################################################################################
        ProcessCustomProperty(S, swPart, "", MateObject, "New")
        '#################################################################################################
        '#  CREATE THE BOTTOM HALF OF THE GEAR AND THE JOINED STUB (the mating half of a split spur gear)
        '#################################################################################################
        If Not PartFeaturesALL.colJoinedObjects Is Nothing Then
            ' For each joined half, the half's own component (objComponent) is asked for its
            ' PartFeaturesALL. Its base, tooth, pattern and auxiliary sketch are then added to
            ' this same part document.
            Dim SplitPartCI As PartFeaturesALL
            Dim objPartCadPartMated As Object
            ' The loop reuses the parameter myAP as its variable. After the loop, myAP therefore
            ' holds the last joined entry, and the bore and bore-depth steps below read that
            ' entry.
            For Each myAP In PartFeaturesALL.colJoinedObjects
                objPartCadPartMated = myAP.objComponent
                SplitPartCI = objPartCadPartMated.PartCAD(myAP, False)

                swSketchFeat = DrawSketch(swPart, SplitPartCI.SketchRevolveBase.SketchCI.Entities,
                                                  SplitPartCI.SketchRevolveBase.SketchCI.Plane, Nothing, CADFeatureAxis,
                                                  SplitPartCI.SketchRevolveBase.SketchCI.SketchName, SplitPartCI.SketchRevolveBase.Axis, dblCADScale, 0, False)

                ' Without a feature axis, the joined base is extruded evenly on both sides, so a
                ' Depth of 1.0 gives 0.5 and 0.5 before scaling. With an axis it is revolved
                ' instead.
                If CADFeatureAxis Is Nothing Then
                    swFeat = ExtrudeSketchCI(swPart, swSketchFeat, False, False, SplitPartCI.SketchRevolveBase.Depth / 2, SplitPartCI.SketchRevolveBase.Depth / 2, dblCADScale, SplitPartCI.SketchRevolveBase.Name, 1)
                Else
                    objCADFeat = RevolveSketchCI(swPart, swSketchFeat, CADFeatureAxis, SplitPartCI.SketchRevolveBase.Degrees, SplitPartCI.SketchRevolveBase.Name, SplitPartCI.SketchRevolveBase.IsCut)
                End If

                '############################################################
                '#   CUT THE HELIX TYPE TOOTH CUT ON THE JOINED COMPONENT
                '############################################################
                Dim offsetPLane As Object = Nothing
                If SplitPartCI.HelicalGearTooth.CutName <> "" Then
                    Dim objHelicalCut As HelixCI = SplitPartCI.HelicalGearTooth
                    ' A helical joined half with zero tooth offset only gets its tooth sketch
                    ' drawn on that sketch's own plane. The offset plane, helix and cut are built
                    ' only for a non-zero offset.
                    If SplitPartCI.SketchExtrudeTooth.Offset = 0 Then
                        swSketchFeat = DrawSketch(swPart, SplitPartCI.SketchExtrudeTooth.SketchCI.Entities,
                                                          SplitPartCI.SketchExtrudeTooth.SketchCI.Plane, Nothing, CADFeatureAxis,
                                                          PartFeaturesALL.SketchExtrudeTooth.SketchCI.SketchName, Nothing, dblCADScale, 0, False)
                    Else
                        Dim objCADAxisOrPlaneByName As Object = GetPlaneObjectByName(swPart, strFrontPlanePart)
                        ' The offset is the Xs of the second entity of the half's base revolve
                        ' sketch, cast to LineCI. Its sign sets both the plane direction and
                        ' CreateHelix's flip argument, and its absolute value, scaled, is the
                        ' plane distance. For example, Xs = -0.5 gives a distance of 0.5 times
                        ' dblCADScale with both flags False.
                        Dim objCADLine As LineCI = CType(SplitPartCI.SketchRevolveBase.SketchCI.Entities(2), LineCI)
                        Dim dblOffset As Double = objCADLine.Xs

                        offsetPLane = CreatePlaneAtOffset(swPart, objCADAxisOrPlaneByName, PartFeaturesALL.PlanesCI.Origin, Abs(dblOffset * dblCADScale), dblOffset > 0, objHelicalCut.HelixPlaneName)
                        Dim colHelix As Collection = CreateHelix(swPart, swSketchFeat, objHelicalCut.dblHelixDiameter, objHelicalCut.dblYc, 1, objHelicalCut.StartPlane, dblOffset, objHelicalCut.HelixPlane, objHelicalCut.HelixPlaneName, objHelicalCut.dblWormLead, objHelicalCut.Reversed, objHelicalCut.Clockwise, dblOffset > 0, objHelicalCut.SketchName, objHelicalCut.HelixName, objCADAxisOrPlaneByName, dblCADScale)
                        objCADHelixAxis = colHelix.Item(1)
                        swSketchFeat = DrawSketch(swPart, objHelicalCut.SketchCI.Entities,
                                                          objHelicalCut.SketchCI.Plane, offsetPLane, Nothing,
                                                          objHelicalCut.SketchCI.SketchName, Nothing, dblCADScale, 0, False)
                        DeactivateSketch(swPart)
                        'Perform the cut extrude to create the helix
                        myMates = InsertHelixCut(swPart, swSketchFeat, objCADHelixAxis, objHelicalCut.CutName, True)
                    End If
                    objHelicalCut = Nothing
                ElseIf Not PartFeaturesALL.SketchExtrudeTooth Is Nothing Then
                    ' For a spur-type joined half, a zero offset puts the sketch on the tooth
                    ' sketch's own plane. Otherwise a plane named "OffsetPlane" plus the part name
                    ' is offset by the scaled Offset, with its direction taken from the sign.
                    ' Either way a fresh cut extrude becomes the only member of myMates.
                    If SplitPartCI.SketchExtrudeTooth.Offset = 0 Then
                        swSketchFeat = DrawSketch(swPart, SplitPartCI.SketchExtrudeTooth.SketchCI.Entities,
                                                              SplitPartCI.SketchExtrudeTooth.SketchCI.Plane, Nothing, CADFeatureAxis,
                                                              PartFeaturesALL.SketchExtrudeTooth.SketchCI.SketchName, Nothing, dblCADScale, 0, False)
                    Else
                        Dim stringOffsetPlaneName As String = strPlane(swPart, SplitPartCI.SketchExtrudeTooth.SketchCI.Plane.GetHashCode)
                        Dim objCADAxisOrPlaneByName As Object = GetPlaneObjectByName(swPart, stringOffsetPlaneName)
                        offsetPLane = CreatePlaneAtOffset(swPart, objCADAxisOrPlaneByName, PartFeaturesALL.PlanesCI.Origin, SplitPartCI.SketchExtrudeTooth.Offset * dblCADScale,
                                                          SplitPartCI.SketchExtrudeTooth.Offset > 0, "OffsetPlane" & SplitPartCI.PartName)
                        swSketchFeat = DrawSketch(swPart, SplitPartCI.SketchExtrudeTooth.SketchCI.Entities,
                                                              PartFeaturesALL.PlanesCI.Origin, offsetPLane, CADFeatureAxis,
                                                              SplitPartCI.SketchExtrudeTooth.SketchCI.SketchName, Nothing, dblCADScale, 0, False)
                    End If

                    myMates.Clear()
                    myMates.Add(ExtrudeSketchCI(swPart, swSketchFeat, True, False, SplitPartCI.SketchExtrudeTooth.Depth1, SplitPartCI.SketchExtrudeTooth.Depth2, dblCADScale, SplitPartCI.SketchExtrudeTooth.Name, 1))
                End If
                ' Joined halves are patterned with their own Pattern settings about the same
                ' origin axis. The circular call here passes True and the scaled pattern radius in
                ' place of the main part's blnGeoPattern and 0.1, and a failure is ignored without
                ' a message.
                If myMates.Count > 0 Then
                    Dim objCircularPattern As Object
                    If SplitPartCI.Pattern.PatternType = EntitiesCI.PatternType.Circular Then
                        Try
                            objCircularPattern = PatternCircularCI(objCAD, swPart, CType(myMates.Item(1), Object).Name,
                                                                   myMates, CType(objCADAxis, Object).Name, objCADAxis, SplitPartCI.Pattern.TeethToPattern,
                                                                   SplitPartCI.Pattern.TeethToPatternGoNoGoSector, SplitPartCI.Pattern.RepeatIncrement,
                                                                   SplitPartCI.Pattern.Name, True, SplitPartCI.Pattern.dblPatternRadius * dblCADScale)
                        Catch ex As Exception
                        End Try
                    ElseIf SplitPartCI.Pattern.PatternType = EntitiesCI.PatternType.Linear Then
                        objCircularPattern = PatternLinearCI(objCAD, swPart, CType(myMates.Item(1), Object).Name,
                                                               myMates, CType(objCADAxis, Object).Name, objCADAxis, SplitPartCI.Pattern.TeethToPattern,
                                                               SplitPartCI.Pattern.RepeatIncrement * 0.0254, SplitPartCI.Pattern.Name)
                    End If
                End If
                ' Records how far this half reaches: the absolute tooth offset plus half the
                ' joined component's face width. For example, an offset of -0.25 and a face width
                ' of 1.0 give 0.75. Side-1 and side-2 halves write separate variables.
                If myAP.intMateType = MateType.Joined_Part_Side_1 Then
                    MatedSide1Width = Abs(SplitPartCI.SketchExtrudeTooth.Offset) + objPartCadPartMated.dblFaceWidth / 2
                ElseIf myAP.intMateType = MateType.Joined_Part_Side_2 Then
                    MatedSide2Width = Abs(SplitPartCI.SketchExtrudeTooth.Offset) + objPartCadPartMated.dblFaceWidth / 2
                End If
                If Not SplitPartCI.AuxiliarySketch.SketchCI.Entities Is Nothing Then
                    ' The half's auxiliary sketch goes on the offset plane made for it.
                    ' offsetPLane is reset to Nothing on each pass, so a half without an offset
                    ' plane is sketched on the Origin plane alone.
                    swSketchFeat = DrawSketch(swPart, SplitPartCI.AuxiliarySketch.SketchCI.Entities,
                                              PartFeaturesALL.PlanesCI.Origin, offsetPLane, Nothing,
                                              SplitPartCI.AuxiliarySketch.SketchCI.SketchName, Nothing, dblCADScale, 0, False)
                    DeactivateSketch(swPart)
                End If
                'Add a configuration to the part created for each joined part component.  Call this configuration the 
                'created by GearTrax configuration
                swConfig = swPart.AddConfiguration3(SplitPartCI.PartName, "Created by GearTrax", SplitPartCI.PartName & ".a", swConfigurationOptions2_e.swConfigOption_LinkToParent)
                swConfig = swConfigMgr.ActiveConfiguration
                objCustPropMgr = swConfig.CustomPropertyManager
                ProcessCustomProperty(objPartCadPartMated, swPart, "", "", "New")
            Next
        End If

        'Cuts a bore for any transfer sculpt that is not the same as the throughbore of a model.
        'Start with splines and worms whcih can have transfer sculpts
        If Not PartFeaturesALL.objBore Is Nothing Then
            ' Only an internal-spline bore object is handled. Its sketches and extrude use
            ' dblBoreScale, the spline's own factor, while its auxiliary sketch uses the main
            ' dblCADScale.
            If TypeOf PartFeaturesALL.objBore Is SplineInternal Then
                Dim InternalSpline As SplineInternal = PartFeaturesALL.objBore
                Dim BoreCI As PartFeaturesALL = InternalSpline.PartCAD(myAP, False)
                Dim dblBoreScale As Double = CadScale(InternalSpline, CadUnits.ciM)
                ' A configuration named after the bore is added through AddConfiguration3 before
                ' the bore features and again through the configuration manager after them. The
                ' active configuration is re-read each time before custom properties are written.
                swConfig = swPart.AddConfiguration3(BoreCI.PartName, "Created by GearTrax", BoreCI.PartName & ".a", 0)
                swConfig = swConfigMgr.ActiveConfiguration
                objCustPropMgr = swConfig.CustomPropertyManager

                If Not BoreCI.SketchExtrudeTooth Is Nothing Then
                    swSketchFeat = DrawSketch(swPart, BoreCI.SketchExtrudeTooth.SketchCI.Entities,
                                                      BoreCI.SketchExtrudeTooth.SketchCI.Plane, Nothing, CADFeatureAxis,
                                                      BoreCI.SketchExtrudeTooth.SketchCI.SketchName, Nothing, dblBoreScale, 0, False)
                    If Not swSketchFeat Is Nothing Then
                        myMates.Clear()
                        ' The bore's tooth extrude replaces myMates, so the pattern below copies
                        ' it. If BoreCI has no tooth sketch, myMates still holds the main part's
                        ' features, and the pattern call uses those with the bore's pattern
                        ' settings.
                        myMates.Add(ExtrudeSketchCI(swPart, swSketchFeat, True, True, BoreCI.SketchExtrudeTooth.Depth1, BoreCI.SketchExtrudeTooth.Depth2, dblBoreScale, BoreCI.SketchExtrudeTooth.Name, 2))
                    End If
                End If
                If myMates.Count() > 0 Then
                    If Not myMates.Item(1) Is Nothing Then
                        Dim objCircularPattern As Object = PatternCircularCI(objCAD, swPart, CType(myMates.Item(1), Object).Name,
                                                               myMates, CType(objCADAxis, Object).Name, objCADAxis, BoreCI.Pattern.TeethToPattern,
                                                               BoreCI.Pattern.TeethToPatternGoNoGoSector, BoreCI.Pattern.RepeatIncrement,
                                                               BoreCI.Pattern.Name, True, 0.1)
                    End If
                End If
                If Not BoreCI.AuxiliarySketch.SketchCI.Entities Is Nothing Then
                    swSketchFeat = DrawSketch(swPart, BoreCI.AuxiliarySketch.SketchCI.Entities,
                              BoreCI.AuxiliarySketch.SketchCI.Plane, Nothing, Nothing,
                              BoreCI.AuxiliarySketch.SketchCI.SketchName, Nothing, dblCADScale, 0, False)
                    DeactivateSketch(swPart)
                End If

                'Add a configuration for the part called created by GearTrax
                swConfig = swConfigMgr.AddConfiguration(BoreCI.PartName, "Created by GearTrax", BoreCI.PartName & ".a", 0, "Default", "This configuration Is used for annotating the individual component.")
                swConfig = swConfigMgr.ActiveConfiguration
                objCustPropMgr = swConfig.CustomPropertyManager
                ProcessCustomProperty(InternalSpline, swPart, "", "", "New")
            End If
        End If
        If Not PartFeaturesALL.colJoinedObjects Is Nothing Then
            If PartFeaturesALL.colJoinedObjects.Count > 0 Then
                'Adjust the bore depths to account for any joined objects
                Try
                    ' Bore depths are addressed as dimension@sketch. A side-1 joined entry sets
                    ' BoreSide2 from MatedSide1Width, and a side-2 entry sets BoreSide1 from
                    ' MatedSide2Width, each multiplied by dblCADScale (for example 0.75 times the
                    ' factor). SystemValue takes SOLIDWORKS system units. Errors such as a missing
                    ' dimension are ignored.
                    If myAP.intMateType = MateType.Joined_Part_Side_1 Then
                        swPart.Parameter("BoreSide2@BoreRevolveSketch").SystemValue = MatedSide1Width * dblCADScale
                    ElseIf myAP.intMateType = MateType.Joined_Part_Side_2 Then
                        swPart.Parameter("BoreSide1@BoreRevolveSketch").SystemValue = MatedSide2Width * dblCADScale
                    End If
                Catch ex As Exception
                End Try
                Try
                    ' BoreRevolveCut is moved after the last feature in the tree, so it follows
                    ' the joined-half features added above. The part is then rebuilt so the
                    ' changed dimensions and feature order take effect.
                    Dim lastfeat As String = GetLastSWFeature(swPart)
                    swPart.ReorderFeature("BoreRevolveCut", lastfeat)
                Catch ex As Exception
                End Try
                swPart.EditRebuild3()
            End If
        End If

        'Splines and planet carriers get no bushing revolve
        If TypeOf S Is SplineExternal Or TypeOf S Is SplineInternal Or TypeOf S Is PlanetCarrier Then
        Else
            '#############################################################
            '#       CREATE THE BUSHING REVOLVE FEATURE
            '#############################################################
            If Not PartFeaturesALL.BushingRevolve.SketchCI.Entities Is Nothing Then
                ' The bushing revolve follows the same rules as the hub revolves: it needs a
                ' non-empty entity collection and an existing feature axis, and it uses the base
                ' revolve's Axis for its sketch.
                If PartFeaturesALL.BushingRevolve.SketchCI.Entities.Count > 0 Then
                    swSketchFeat = DrawSketch(swPart, PartFeaturesALL.BushingRevolve.SketchCI.Entities,
                                              PartFeaturesALL.BushingRevolve.SketchCI.Plane, Nothing, CADFeatureAxis,
                                              PartFeaturesALL.BushingRevolve.SketchCI.SketchName, PartFeaturesALL.SketchRevolveBase.Axis, dblCADScale, 0, False)
                    If Not CADFeatureAxis Is Nothing Then
                        objCADFeat = RevolveSketchCI(swPart, swSketchFeat, CADFeatureAxis, PartFeaturesALL.BushingRevolve.Degrees, PartFeaturesALL.BushingRevolve.Name, PartFeaturesALL.BushingRevolve.IsCut)
                    End If
                End If
            End If
        End If

        ' The closing steps run in this order: the part is annotated from S, the state saved by
        ' SaveStates is restored, the form's creating flag is cleared, and GearTrax recalculates
        ' and repaints. Restoring comes after all modelling, so the settings used for building
        ' stay in force until the last feature is made.
        AddCommentToCADPart(swPart, S, False)
        RestoreStates(objCAD, swPart)
        frmGearTrax.blnCreatingModel = False
        RecalculateALL()
        If Not frmGearTrax.picScreen Is Nothing Then frmGearTrax.picScreen.Refresh()
        ' Saving comes last, so the file holds every feature and configuration built above.
        ' SaveCadPart's result becomes the function's return value.
        If strSaveName <> "" Then
            Return SaveCadPart(swPart, strSaveName)
        End If

        Return True

    End Function

End Module
