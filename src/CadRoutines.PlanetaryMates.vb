' Builds SolidWorks mates for cycloid and planetary gear assemblies inside the active assembly
' document. Each routine gets the application through GetCAD and does its selecting on the
' document from IActiveDoc2. Each then repeats one pattern: clear the selection, select a first
' entity with Append False, append a second with Append True, then call AddMate2 or AddMate3 so
' the mate is built from exactly that pair. Component names are made by joining a part name with a
' trailer string, and plane names by putting the shared strFrontPlanePart or strTopPlanePart names
' before "@" and the component name. Plane offsets and tooth counts come from the caller, and the
' sun and ring routines fix a component before meshing a gear to it.
Imports SldWorks


Imports System.Math
Imports System.Security.Cryptography
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Serialization
Imports System.Data.OleDb

Partial Module CadRoutines

    ' ***************************************************************************
    '  Mates cycloids.
    ' ***************************************************************************
    Public Sub AddCadCycloidMates(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, ByVal CenterDistanceMeters As Double, ByVal PlaneDistanceMeters As Double, _
                                ByVal strPart1 As String, ByVal strTrailer1 As String, ByVal strPart2 As String, ByVal strCarrier As String, ByVal strTrailer2 As String)


        ' The trailers are joined on so the names match the components picked by the SelectByID2
        ' strings below; strCarrier takes strTrailer2, the same trailer as strPart2, not a trailer
        ' of its own.
        strPart1 = strPart1 & strTrailer1
        strPart2 = strPart2 & strTrailer2
        strCarrier = strCarrier & strTrailer2

        Dim swApp As SldWorks.SldWorks
        Dim swAssy As AssemblyDoc
        Dim swModel As ModelDoc2
        Dim swMate2 As Object
        Dim boolstatus As Boolean
        Dim longstatus As Long
        Dim Selmgr As Object


        ' objAssy is late-bound, so this assignment converts it; mates are added through swAssy
        ' while selection runs through swModel, so the code relies on the active document being
        ' the assembly passed in.
        swAssy = objAssy
        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        Selmgr = swModel.SelectionManager
        ' Every routine in this module sets the active view's FrameState to 1 before it selects
        ' anything.
        swApp.ActiveDoc.ActiveView.FrameState = 1

        ' Clear selecte part or assembly
        swAssy.ClearSelection2(True)

        ' Mate plane on cycloid to plane on disc.
        boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        ' Appending the carrier's front plane to the part's gives the pair that the plane mate
        ' below consumes.
        boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strCarrier, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        ' The sign of PlaneDistanceMeters picks the flip flag. A positive distance is passed with
        ' flip True, and a negative one as its magnitude with flip False. Zero makes a
        ' coincident mate instead of a distance mate.
        If PlaneDistanceMeters = 0 Then
            ' A coincident mate takes no distance, so zeros fill the distance and angle slots and
            ' 1, 1 fill the gear ratio slots.
            swMate2 = swAssy.AddMate2(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignALIGNED, False, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)
        ElseIf PlaneDistanceMeters > 0 Then
            swAssy.AddMate2(swMateType_e.swMateDISTANCE, swMateAlign_e.swMateAlignALIGNED, True, PlaneDistanceMeters, 0, 0, 1, 1, 0, 0, 0, longstatus)
        Else
            swAssy.AddMate2(swMateType_e.swMateDISTANCE, swMateAlign_e.swMateAlignALIGNED, False, Abs(PlaneDistanceMeters), 0, 0, 1, 1, 0, 0, 0, longstatus)
        End If

        ' Clearing here stops the plane pair from carrying into the axis selection.
        swAssy.ClearSelection2(True)

        ' MATE Sun gear to cylcoid.
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        ' Axis1 of the part meets Axis2 of the carrier, so the part is centred on the carrier's
        ' second axis rather than its first.
        boolstatus = swModel.Extension.SelectByID2("Axis2@" & strCarrier, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        ' CLOSEST alignment lets SolidWorks choose the axis direction nearest the current
        ' placement, so no flip has to be worked out here.
        swMate2 = swAssy.AddMate3(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignCLOSEST, False, 0, 0, 0, 1, 1, 0, 0, 0, False, longstatus)

        swAssy.ClearSelection2(True)

        ' ***********
        ' MATE Gear.
        ' ***********

        ' Mate tab gear on sun gear gear.
        swAssy.ClearSelection2(True)
        ' Pairing Axis1 of both parts gives the gear mate the two rotation axes it couples.
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)


        ' The ratio is dblTeeth1/1000 over dblTeeth2/1000, so the scaling cancels and only the
        ' tooth ratio counts; for example 12 and 36 teeth give 0.012 : 0.036, which is 1 : 3. The
        ' align slot takes -1 here.
        swMate2 = swAssy.AddMate2(swMateType_e.swMateGEAR, -1, False, 0.001, 0, 0, dblTeeth1 / 1000, dblTeeth2 / 1000, 0.001, 0.5235987755983, 0.5235987755983, longstatus)

    End Sub


    ' ***************************************************************************
    '  Add carrier plate.
    ' ***************************************************************************
    Public Function AddCarrierPlate(ByVal objCad As Object, ByVal objCadAssy As Object, ByVal myAP As AssyPosition, ByVal objPC As PlanetCarrier, ByVal myInstance As Integer, ByVal dblCadScaling As Double, ByRef strPathNameExt As String) As Object


        AddCarrierPlate = Nothing

        ' Typecast to SW objects.
        Dim swApp As SldWorks.SldWorks = objCad

        ' Places the component at the AssyPosition scaled by dblCadScaling, with the signs of Y
        ' and Z reversed; for example dblX 100, dblY 20 and dblZ 5 at scaling 0.001 become 0.1,
        ' -0.02 and -0.005. The component that AddComponentToAssembly returns is passed straight
        ' back, and strPathNameExt goes on by reference.
        AddCarrierPlate = AddComponentToAssembly(swApp, objCadAssy, strPathNameExt, "Default", myAP.dblX * dblCadScaling, -myAP.dblY * dblCadScaling, -myAP.dblZ * dblCadScaling, 0, "Z"c)

    End Function

    ' ***************************************************************************
    ' End Function
    ' ***************************************************************************

    ' ***************************************************************************
    '  Adds planet to carrier.
    ' ***************************************************************************
    Public Sub AddCadPlanet1ToCarrierMate(ByVal objAssy As Object, ByVal PlaneDistanceMeters As Double, ByVal apPlanet1 As AssyPosition, _
                                         ByVal strTrailer1 As String, ByVal apCarrier As AssyPosition, ByVal strTrailer3 As String)

        Dim swApp As SldWorks.SldWorks
        Dim swAssy As AssemblyDoc
        Dim swModel As ModelDoc2
        Dim longstatus As Long
        Dim swMate2 As Object
        Dim Selmgr As Object
        Dim boolstatus As Boolean
        Dim intPlanet As Short
        Dim strAxisNameRef As String
        Dim strCarrier As String

        ' Typecast to SW objects.
        swAssy = objAssy

        ' More required objects.
        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        Selmgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1

        ' Clear selected part or assembly
        swAssy.ClearSelection2(True)

        ' *****************************************
        ' Add planet coinident with carrier axis.
        ' *****************************************
        For intPlanet = 1 To Default1.objAssemblyGearTeq.intPlanets

            ' Planet instances are named from the planet component name, a dash and the loop
            ' index, so planet 2 with trailer T selects Axis1@name-2@T. The loop runs once per
            ' planet counted in Default1.objAssemblyGearTeq.intPlanets and makes no mates when
            ' that count is zero or less.
            strAxisNameRef = "Axis1@" _
                             + apPlanet1.objComponent.strname _
                             + "-" + intPlanet.ToString() _
                             + "@" + strTrailer1

            ' The carrier axis index is one past the planet index, so planet 1 uses Axis2 and
            ' planet 3 uses Axis4, and this loop never picks Axis1. strTrailer3 is joined straight
            ' onto the carrier name with no "@" between them.
            strCarrier = "Axis" _
                             + (intPlanet + 1).ToString _
                             + "@" _
                             + apCarrier.objComponent.strname _
                             + strTrailer3

            ' Clear selected part or assembly
            swAssy.ClearSelection2(True)


            ' Append False on the first select drops anything left over from the previous pass
            ' before the new pair is built.
            boolstatus = swModel.Extension.SelectByID2(strAxisNameRef, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
            boolstatus = swModel.Extension.SelectByID2(strCarrier, "AXIS", 0, 0, 0, True, 0, Nothing, 0)


            ' Each pass makes one planet axis coincident with its carrier axis; this mate sets no
            ' offset along the axis.
            swMate2 = swAssy.AddMate3(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignCLOSEST, False, 0, 0, 0, 1, 1, 0, 0, 0, False, longstatus)


            ' Clear selected part or assembly
            swAssy.ClearSelection2(True)

        Next

    End Sub
    ' ***************************************************************************
    ' End Sub
    ' ***************************************************************************

    ' ***************************************************************************
    '  Mates planet to carrier.
    ' ***************************************************************************
    Public Sub AddCadPlanetToCarrierGearMate(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, ByVal intPlanet As Integer, ByVal intNumOfPlanets As Integer, ByVal sngPreRotate As Single, _
                                               ByVal XDistanceMeters As Double, ByVal YDistanceMeters As Double, ByVal PlaneDistanceMeters As Double, _
                                               ByVal strPart1 As String, ByVal strTrailer1 As String, ByVal strSun As String, ByVal strTrailer2 As String, ByVal strCarrier As String, ByVal strTrailer3 As String, _
                                               ByRef sngReturnAngle As Single, ByVal isRing As Boolean)


        ' Only the planet and sun names get trailers, because only those two components are
        ' selected below.
        strPart1 = strPart1 & strTrailer1
        strSun = strSun & strTrailer2

        Dim swApp As SldWorks.SldWorks
        Dim swAssy As AssemblyDoc
        Dim swModel As ModelDoc2
        Dim swMate2 As Object
        Dim boolstatus As Boolean
        Dim longstatus As Long
        Dim Selmgr As Object

        swAssy = objAssy
        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        Selmgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1

        ' Clear selecte part or assembly
        swAssy.ClearSelection2(True)

        swAssy.ClearSelection2(True)

        ' Mate planet tooth front plane to sun gear tooth front plane.
        boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        ' The planet's front plane is paired with the sun's. Zero makes a coincident mate;
        ' otherwise a distance mate gets flip True for a positive value, or the magnitude with
        ' flip False for a negative one, as in AddCadCycloidMates.
        boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strSun, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        If PlaneDistanceMeters = 0 Then
            swMate2 = swAssy.AddMate3(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignCLOSEST, False, 0, 0, 0, 1, 1, 0, 0, 0, False, longstatus)
        ElseIf PlaneDistanceMeters > 0 Then
            swAssy.AddMate2(swMateType_e.swMateDISTANCE, swMateAlign_e.swMateAlignALIGNED, True, PlaneDistanceMeters, 0, 0, 1, 1, 0, 0, 0, longstatus)
        Else
            swAssy.AddMate2(swMateType_e.swMateDISTANCE, swMateAlign_e.swMateAlignALIGNED, False, Abs(PlaneDistanceMeters), 0, 0, 1, 1, 0, 0, 0, longstatus)
        End If

        ' MATE GEAR************
        swAssy.ClearSelection2(True)
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strSun, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        ' isRing only changes the second argument from -1 to 1; the tooth ratio, dblTeeth1/1000
        ' over dblTeeth2/1000, stays the same in both branches.
        If Not isRing Then
            swMate2 = swAssy.AddMate2(swMateType_e.swMateGEAR, -1, False, 0.001, 0, 0, dblTeeth1 / 1000, dblTeeth2 / 1000, 0.001, 0.5235987755983, 0.5235987755983, longstatus)
        Else
            swMate2 = swAssy.AddMate2(swMateType_e.swMateGEAR, 1, False, 0.001, 0, 0, dblTeeth1 / 1000, dblTeeth2 / 1000, 0.001, 0.5235987755983, 0.5235987755983, longstatus)
        End If
        ' Clearing at the end means no selection is left behind for the next call.
        swAssy.ClearSelection2(True)


    End Sub
    ' ***************************************************************************
    ' End Sub
    ' ***************************************************************************

    ' ***************************************************************************
    '  Mates planet shaft to carrier.
    ' ***************************************************************************
    Public Sub AddCadPlanetToCarrierPlanetShaftMate(ByVal objAssy As Object, ByVal intPlanet As Integer, ByVal PlaneDistanceMeters As Double, _
                                              ByVal strPlanetNew As String, ByVal strTrailer1 As String, ByVal strPlanet As String, ByVal strTrailer2 As String, ByVal strCarrier As String)

        ' The new shaft and the reference planet get their trailers, and strCarrier is used
        ' exactly as passed.
        strPlanetNew = strPlanetNew & strTrailer1
        strPlanet = strPlanet & strTrailer2

        Dim swApp As SldWorks.SldWorks
        Dim swAssy As AssemblyDoc
        Dim swModel As ModelDoc2
        Dim longstatus As Long
        Dim swMate2 As Object
        Dim Selmgr As Object
        Dim boolstatus As Boolean


        ' Typecast to SW objects.
        swAssy = objAssy

        ' More required objects.
        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        Selmgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1

        ' Clear selected part or assembly
        swAssy.ClearSelection2(True)

        ' *******************************************
        '  Planets coinident with shaft.
        ' *******************************************

        ' Clear selected part or assembly
        swAssy.ClearSelection2(True)

        ' Mate planet shaft axis to shaft axis.
        boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPlanetNew, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
        ' The carrier axis index is two past intPlanet, so planet 1 pairs with Axis3 and planet 2
        ' with Axis4. This is one higher than the axis AddCadPlanet1ToCarrierMate uses for the
        ' same planet number.
        boolstatus = swModel.Extension.SelectByID2("Axis" & (2 + intPlanet).ToString & "@" & strCarrier, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
        swMate2 = swAssy.AddMate3(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignCLOSEST, False, 0, 0, 0, 1, 1, 0, 0, 0, False, longstatus)
        ' Clear selected part or assembly
        swAssy.ClearSelection2(True)

        ' Mate planet shaft front plane to other shaft front plane.
        boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strPlanetNew, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        ' The front planes set the axial offset, and the sign of PlaneDistanceMeters chooses
        ' coincident, flipped or unflipped as in the routines above.
        boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strPlanet, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        If PlaneDistanceMeters = 0 Then
            swMate2 = swAssy.AddMate3(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignCLOSEST, False, 0, 0, 0, 1, 1, 0, 0, 0, False, longstatus)
        ElseIf PlaneDistanceMeters > 0 Then
            ' Here the distance is also passed as both limits, where the gear routines pass 0 in
            ' those slots.
            swAssy.AddMate2(swMateType_e.swMateDISTANCE, swMateAlign_e.swMateAlignALIGNED, True, PlaneDistanceMeters, PlaneDistanceMeters, PlaneDistanceMeters, 1, 1, 0, 0, 0, longstatus)
        Else
            swAssy.AddMate2(swMateType_e.swMateDISTANCE, swMateAlign_e.swMateAlignALIGNED, False, Abs(PlaneDistanceMeters), Abs(PlaneDistanceMeters), Abs(PlaneDistanceMeters), 1, 1, 0, 0, 0, longstatus)
        End If
        ' Clear selected part or assembly
        swAssy.ClearSelection2(True)

        ' Mate planet shaft top plane to other shaft top plane.
        boolstatus = swModel.Extension.SelectByID2(strTopPlanePart & "@" & strPlanetNew, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
        ' The last mate makes the two shafts' top planes coincident and aligned, so their
        ' orientation is matched as well as their axis and offset.
        boolstatus = swModel.Extension.SelectByID2(strTopPlanePart & "@" & strPlanet, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
        swMate2 = swAssy.AddMate3(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignALIGNED, False, 0, 0, 0, 1, 1, 0, 0, 0, False, longstatus)

    End Sub
    ' ***************************************************************************
    ' End Sub
    ' ***************************************************************************

    ' ***************************************************************************
    '  Mates gear mates to carrier.
    ' ***************************************************************************
    Public Sub AddCadGearFixedMates(ByVal objAssy As Object, _
                                            ByVal strPart1 As String, ByVal strTrailer1 As String)

        Dim swAssy As AssemblyDoc


        ' Typecast to SW objects.
        swAssy = objAssy

        ' Only strPart1 is needed, since this routine pins one component and adds no mates.
        strPart1 = strPart1 & strTrailer1

        Dim swApp As SldWorks.SldWorks
        Dim swModel As ModelDoc2
        Dim Selmgr As Object
        Dim boolstatus As Boolean


        ' More required objects.
        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        Selmgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1

        ' Clear selected part or assembly
        swAssy.ClearSelection2(True)


        ' Fix the gear.
        boolstatus = swModel.Extension.SelectByID2(strPart1, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
        ' FixComponent acts on the current selection, so the result depends on the SelectByID2
        ' above finding the component. It is called on swAssy here, but on swModel in the ring and
        ' sun routines.
        swAssy.FixComponent()

        ' Clear selected part or assembly
        swAssy.ClearSelection2(True)

    End Sub

    ''' <summary>
    ''' Fixes strPart1 and, when strPart2 names a part, meshes that part to it with a gear mate;
    ''' when strPart2 is empty, strPart1 is tied to the assembly's own planes instead. A nonzero
    ''' PlaneDistanceMeters adds a distance mate from the part's front plane to strPart2's front
    ''' plane, or to the assembly front plane; zero adds no plane mate. The names are used as given,
    ''' with no trailer joined on.
    ''' </summary>
    Public Sub AddCadRingGearFixedMatesFig10(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, ByVal blnRotateHalfTooth As Boolean, ByVal CenterDistanceMeters As Double, ByVal PlaneDistanceMeters As Double, ByVal strPart1 As String, ByVal strPart2 As String)
        ' ***************************************************************************
        '  Fixes ring gear and mates it to a gear or to the assembly planes.
        ' ***************************************************************************
        Dim swApp As SldWorks.SldWorks
        Dim swAssy As AssemblyDoc
        Dim swModel As ModelDoc2
        Dim swMate2 As Object
        Dim boolstatus As Boolean
        Dim longstatus As Long
        Dim Selmgr As Object

        swAssy = objAssy
        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        Selmgr = swModel.SelectionManager
        swApp.ActiveDoc.ActiveView.FrameState = 1

        ' Plane1 plate to locked plate
        If PlaneDistanceMeters <> 0 Then

            boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
            ' With an empty strPart2 the assembly front plane strFrontPlaneAssy is selected, with
            ' no component suffix after it.
            If strPart2 = "" Then
                boolstatus = swModel.Extension.SelectByID2(strFrontPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
            Else
                boolstatus = swModel.Extension.SelectByID2(strFrontPlanePart & "@" & strPart2, "PLANE", 0, 0, 0, True, 0, Nothing, 0)
            End If
            ' The flip flag is PlaneDistanceMeters < 0, so a positive distance is not flipped and
            ' a negative one is, the reverse of the routines above. The magnitude fills the
            ' distance and both limits, and the twelfth argument is True where the other AddMate3
            ' calls pass False.
            swAssy.AddMate3(swMateType_e.swMateDISTANCE, swMateAlign_e.swMateAlignALIGNED, PlaneDistanceMeters < 0, Abs(PlaneDistanceMeters), Abs(PlaneDistanceMeters), Abs(PlaneDistanceMeters), 1, 1, 0, 0, 0, True, longstatus)

        End If
        swAssy.ClearSelection2(True)

        ' Fix the gear.
        boolstatus = swModel.Extension.SelectByID2(strPart1, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
        ' The component is fixed after the optional plane mate and before either the gear mate or
        ' the top-plane mate.
        swModel.FixComponent()
        swAssy.ClearSelection2(True)

        ' The gear mate to strPart2 uses the same tooth ratio and align value -1 as the cycloid
        ' and sun routines.
        If strPart2 <> "" Then

            ' MATE GEAR with gear.
            boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
            boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
            swMate2 = swAssy.AddMate2(swMateType_e.swMateGEAR, -1, False, 0.001, 0, 0, dblTeeth1 / 1000, dblTeeth2 / 1000, 0.001, 0.5235987755983, 0.5235987755983, longstatus)

        Else

            ' Align gear top plane to assembly top plane.
            swAssy.ClearSelection2(True)

            ' With no mating gear, the part's top plane is made coincident with the assembly top
            ' plane, aligned.
            boolstatus = swModel.Extension.SelectByID2(strTopPlanePart & "@" & strPart1, "PLANE", 0, 0, 0, False, 0, Nothing, 0)
            boolstatus = swModel.Extension.SelectByID2(strTopPlaneAssy, "PLANE", 0, 0, 0, True, 0, Nothing, 0)

            swMate2 = swAssy.AddMate2(swMateType_e.swMateCOINCIDENT, swMateAlign_e.swMateAlignALIGNED, False, 0, 0, 0, 1, 1, 0, 0, 0, longstatus)

        End If

    End Sub
    ' ***************************************************************************
    ' End Sub
    ' ***************************************************************************


    ' ***************************************************************************
    '  Mates gear to sun.
    ' ***************************************************************************
    Public Sub AddCadSunFixedMates(ByVal objAssy As Object, ByVal dblTeeth1 As Double, ByVal dblTeeth2 As Double, ByVal CenterDistanceMeters As Double, ByVal PlaneDistanceMeters As Double, _
                                                    ByVal strPart1 As String, ByVal strTrailer1 As String, ByVal strPart2 As String, ByVal strTrailer2 As String)


        ' The trailers are joined on before the empty test below, so strPart2 counts as empty only
        ' when both it and strTrailer2 are empty.
        strPart1 = strPart1 & strTrailer1
        strPart2 = strPart2 & strTrailer2

        Dim swApp As SldWorks.SldWorks
        Dim swAssy As AssemblyDoc
        Dim swModel As ModelDoc2
        Dim swMate2 As Object
        Dim boolstatus As Boolean
        Dim longstatus As Long
        Dim Selmgr As Object

        swAssy = objAssy
        swApp = GetCAD()
        swModel = swApp.IActiveDoc2
        Selmgr = swModel.SelectionManager
        ' Here the selection is cleared before FrameState is set, the reverse of the order in the
        ' other routines.
        swAssy.ClearSelection2(True)
        swApp.ActiveDoc.ActiveView.FrameState = 1

        ' ***************************************
        ' Mate the Sun to the locked plate/part.
        ' ***************************************

        ' Fix the gear.
        boolstatus = swModel.Extension.SelectByID2(strPart1, "COMPONENT", 0, 0, 0, False, 0, Nothing, 0)
        ' The sun is fixed by component name alone, with no plane mates, so it stays where it
        ' already sits in the assembly.
        swModel.FixComponent()
        swAssy.ClearSelection2(True)

        ' Mate the mating part.
        If strPart2 <> "" Then

            ' MATE GEAR with gear.
            boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart1, "AXIS", 0, 0, 0, False, 0, Nothing, 0)
            boolstatus = swModel.Extension.SelectByID2("Axis1@" & strPart2, "AXIS", 0, 0, 0, True, 0, Nothing, 0)
            ' The second part is meshed to the fixed sun's Axis1 with the teeth-over-1000 ratio;
            ' for example 18 and 54 teeth give 0.018 : 0.054, which is 1 : 3.
            swMate2 = swAssy.AddMate2(swMateType_e.swMateGEAR, -1, False, 0.001, 0, 0, dblTeeth1 / 1000, dblTeeth2 / 1000, 0.001, 0.5235987755983, 0.5235987755983, longstatus)

        End If


    End Sub
    ' ***************************************************************************
    ' End Sub 
    ' ***************************************************************************

End Module
