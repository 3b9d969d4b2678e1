Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.Win32
Imports GearTrax.Number
Imports GearTrax.Number.stringExtension
Imports GearTrax.RackGear
Imports GearTrax.cadExtension
Imports System.Math
Imports GearTrax.InvoluteFunctions
Imports GearTrax.GearM
Imports GearTrax.SolidWorksTools
Imports GearTrax.RackCutterTeethBase
Imports GearTrax.SolidWorksTypes
Imports SldWorks
Imports SwConst
Imports SWCmSpace = SolidWorks.Interop.swcommands

Partial Module CadRoutines

    ''' <summary>
    ''' Return codes: 0 done or the user declined the cut, 1 no active sketch in a part, 3
    ''' unsupported component type, 10 and 11 helix cut outcomes, 12 helix not created, 91 no
    ''' configuration names, 97 bevel failure, 98 sprocket failure, 99 spur or spline failure.
    ''' </summary>
    Public Function CreateToothEntitiesOnly(ByVal myAPorComp As Object, ByVal intOption As Short, ByVal strSketchNameOptional As String,
                                                Optional ByVal blnIsCrownedSpur As Boolean = False, Optional ByVal blnCreateWithHelix As Boolean = False) As Short
        'This will create the tooth entities for the different gears and sprockets
        'If a completed tooth is inserted into a model that has  two teeth completed,
        'then there needs to be some crosscheck to ensure that setting a new tooth never
        'removes an old tooth. I'm not sure how this will work ouy.


        Dim swApp As SldWorks.SldWorks

        Dim myModel As Object           'Set pointer to the Part
        Dim retOpenSketch As Object

        Dim myPartFeaturesAll As PartFeaturesALL


        Dim myComponent As Object       'Make component known

        Dim retNewSketch As Object      'Set pointer to the New Sketch
        Dim dblScale As Double          'Scale to Meters


        Dim myModelExt As SldWorks.ModelDocExtension

        Dim bRet As Boolean
        Dim myCutEntities As Microsoft.VisualBasic.Collection
        Dim swConfigurationNames() As String
        Dim ConfigFound As Boolean
        Dim varConfNames As String
        Dim sConfNames As String

        Dim nextInsertionpt As Object           'Dummy

        frmGearTrax.DrawStatusText("Creating tooth entities")

        'Verify that a sketch is open
        swApp = GetCAD()
        ' retOpenSketch receives the part document here. A Nothing result covers both "no sketch
        ' open" and "active document is not a part".
        retNewSketch = GetOpenSketch(retOpenSketch)

        If retNewSketch Is Nothing Then
            Return 1
        End If


        'Creating Tooth Entities
        Default1.CreatingNewComponent = True
        ' CreatingNewComponent is True only around the PartCAD calls below, while blnCreatingModel
        ' stays set.
        frmGearTrax.blnCreatingModel = True

        ' Variable "myComponent" gets assigned below
        If TypeOf myAPorComp Is AssyPosition Then
            ' An assembly position carries the component, and the position is passed on so PartCAD
            ' can use it.
            myComponent = myAPorComp.objComponent
            myPartFeaturesAll = myComponent.PartCAD(myAPorComp, False)

        Else
            myComponent = myAPorComp
            myPartFeaturesAll = myComponent.PartCAD(Nothing, False)

        End If

        ' Default setup...

        Default1.CreatingNewComponent = False

        ' Every sketch and helix coordinate below is multiplied by this factor, because the API
        ' works in meters.
        dblScale = CadScale(myComponent, CadUnits.ciM)

        ' An empty name keeps the sketch name produced by PartCAD.
        If strSketchNameOptional <> "" Then
            myPartFeaturesAll.SketchExtrudeTooth.SketchCI.SketchName = strSketchNameOptional
        End If

        'Retreive the document pointers
        myModel = swApp.ActiveDoc

        'Turn off GearTrax as an option when working with cut-in lines
        SaveStates(swApp, retOpenSketch, bRet)       'Turns off GearTrax and returns current state

        ' Handle helical teeth or spur teeth
        If TypeOf myComponent Is Spur Then
            Dim mySpur As Spur
            mySpur = myComponent
            If blnIsCrownedSpur = False Then
                Try
                    'Ensure that order is helix first followed by sketch profile. LIFO will be reversed as well.
                    If mySpur.dblHelicalAngle > 0.01 Then
                        myPartFeaturesAll.HelicalGearTooth.SketchCI.SketchName = "SketchHelix" & mySpur.strName
                        retNewSketch = DrawSketch(retOpenSketch, myPartFeaturesAll.HelicalGearTooth.SketchCI.Entities, PartFeaturesALL.PlanesCI.ciPlaneFront, retNewSketch,
                                         nextInsertionpt, myPartFeaturesAll.HelicalGearTooth.SketchCI.SketchName, Nothing, dblScale, , myPartFeaturesAll.IsInternal)
                    Else
                        retNewSketch = DrawSketch(retOpenSketch, myPartFeaturesAll.SketchExtrudeTooth.SketchCI.Entities,
                            PartFeaturesALL.PlanesCI.ciPlaneFront, retNewSketch, nextInsertionpt, myPartFeaturesAll.SketchExtrudeTooth.SketchCI.SketchName,
                                                  Nothing, dblScale, , myPartFeaturesAll.IsInternal)
                    End If

                    'Get the feature from the sketch and convert to a sketch object

                    Dim myOtherSketch As SldWorks.Sketch
                    myOtherSketch = retNewSketch

                    Dim refPlanes As Object
                    Dim helixSketchname As SldWorks.Feature

                    refPlanes = CObj(myOtherSketch).GetParents
                    helixSketchname = refPlanes(1)
                    Dim vRef As Object  'Array()
                    ' vRef is the sketch's reference entity. It positions both the helix plane and
                    ' the axis below.
                    vRef = myOtherSketch.GetReferenceEntity(4)

                    ' The sketch is closed before the helix and the cut are built from it.
                    DeactivateSketch(retOpenSketch)

                    'Add option to create the helix which encompasses the tooth entities. If it fails, then warn the user
                    Dim helixCollection As Microsoft.VisualBasic.Collection
                    ' Only this branch creates the helix, axis and cut. Every path through it
                    ' returns here, so the rebuild, configuration and unsuppress steps that follow
                    ' are not run for it.
                    If mySpur.dblHelicalAngle > 0.01 And blnCreateWithHelix = True Then
                        Dim helixInfo As HelixCI
                        helixInfo = myPartFeaturesAll.HelicalGearTooth
                        helixCollection = CreateHelixByPlaneObject(retOpenSketch, vRef, helixInfo.dblHelixDiameter, helixInfo.dblYc, 1, helixInfo.dblPlaneOffset,
                                        helixInfo.dblWormLead, helixInfo.Reversed, helixInfo.Clockwise, helixInfo.FlipPlaneDirection, helixInfo.SketchName, helixInfo.HelixName, dblScale)

                        'At this point this is a throwback to functionality added to GearSpecsWizard

                        Dim myHelix As Object
                        ' An empty collection means the helix was not created, so there is nothing
                        ' to sweep along.
                        If helixCollection.Count > 0 Then
                            myHelix = helixCollection(1)
                        Else
                            RestoreStates(swApp, retOpenSketch)
                            Return 12
                        End If

                        ' Create an axis based on the helix above and use as the color scan value.
                        ' Create an axis at 00, 00 based on the helix
                        Dim myZaxis As Object
                        myZaxis = CreateCadAxisAt00byObject(retOpenSketch, vRef)

                        'Ask the user if they want to cut the helical teeth
                        Dim result As DialogResult

                        result = MessageBox.Show("The tooth cut entities were created. Should GearTrax attempt to create the helical tooth cut?",
                                                 "GearTrax", MessageBoxButtons.YesNo)
                        If result = Windows.Forms.DialogResult.Yes Then

                            myCutEntities = New Microsoft.VisualBasic.Collection
                            Dim objPatternResult
                            objPatternResult = New Object
                            ' isCut True sweeps the tooth sketch along the helix as a cut. The
                            ' result is Nothing if the sketch or helix is missing, and an empty
                            ' collection if the feature could not be made.
                            myCutEntities = InsertHelixCut(retOpenSketch, retNewSketch, myHelix, myPartFeaturesAll.HelicalGearTooth.CutName, True)
                            If myCutEntities Is Nothing OrElse myCutEntities.Count = 0 Then objPatternResult = Nothing

                            If Not myCutEntities Is Nothing Then
                                If (myCutEntities.Count > 0) Then
                                    'Add code to attempt to convert the cut to a geometric pattern
                                    If myPartFeaturesAll.Pattern.PatternType = EntitiesCI.PatternType.Circular Then
                                        Try
                                            ' objPatternResult starts as a new Object. So return 10 is
                                            ' reached whenever the pattern was not attempted for a
                                            ' non-circular pattern, as well as
                                            ' when the pattern call returns an object. Return 11
                                            ' means the pattern returned Nothing, threw, or the
                                            ' cut produced no features.
                                            objPatternResult = PatternCircularCI(swApp, retOpenSketch, myCutEntities(1).Name, myCutEntities,
                                                                        myZaxis.name, myZaxis,
                                                                        myPartFeaturesAll.Pattern.TeethToPattern,
                                                                        myPartFeaturesAll.Pattern.TeethToPatternGoNoGoSector,
                                                                        myPartFeaturesAll.Pattern.RepeatIncrement,
                                                                        myPartFeaturesAll.Pattern.Name,
                                                                        myPartFeaturesAll.Pattern.blnGeoPattern, 0.1)
                                        Catch ex As Exception

                                            RestoreStates(swApp, retOpenSketch)
                                            Return 11
                                        End Try
                                    End If
                                End If
                            End If

                            RestoreStates(swApp, retOpenSketch)
                            If Not objPatternResult Is Nothing Then
                                Return 10

                            End If
                            Return 11

                        End If
                        RestoreStates(swApp, retOpenSketch)
                        Return 0

                    Else
                        ' The part is rebuilt before the configuration names are read, so the new
                        ' sketch is part of the model first.
                        ReBuildPart(swApp, retOpenSketch)

                        RestoreStates(swApp, retOpenSketch)

                        'Get the configuration of the component or assemply
                        swConfigurationNames = Nothing
                        swConfigurationNames = myModel.GetConfigurationNames()
                        If swConfigurationNames Is Nothing Then
                            Return 91   'At least "Default" should have been returned as a part or assembly has a default configuration
                        End If

                        ConfigFound = False
                        ' A configuration already named after the part means this part was
                        ' processed before. Its custom properties are then updated rather than
                        ' added.
                        For Each varConfNames In swConfigurationNames
                            If myPartFeaturesAll.PartName = varConfNames Then
                                ConfigFound = True

                            End If
                        Next


                        ' Create a configuration once all the parts are created and assign the custom properties to that configuration
                        sConfNames = "Default"

                        'Check to see if the part has been created or the annotation has already been created.
                        If strSketchNameOptional = "" Then
                            swConfigMgr = myModel.ConfigurationManager
                            ' The new configuration is derived from "Default". The custom property
                            ' manager is then taken from whichever configuration is active
                            ' afterwards.
                            swConfig = swConfigMgr.AddConfiguration2(myPartFeaturesAll.PartName, "Created by GearTeq",
                                                                     myPartFeaturesAll.PartName, 0, sConfNames,
                                                                     "This is used for annotating the individual component.", True)

                            swConfig = swConfigMgr.ActiveConfiguration
                            objCustPropMgr = swConfig.CustomPropertyManager

                        End If

                        If ConfigFound = True Then
                            ' Modify custom part properties
                            ProcessCustomProperty(myComponent, myModel, "", "", "UPDATE")
                        Else
                            ' Add custom part properties
                            ProcessCustomProperty(myComponent, myModel, "", "", sConfNames)
                        End If


                    End If

                Catch ex As Exception
                    Return 99
                End Try
            Else
                ' Crowned spurs draw loft sketch number intOption only. They get no helix,
                ' configuration or custom properties.
                Try
                    'Draw the points to cut the sketch
                    retNewSketch = DrawSketch(retOpenSketch, myPartFeaturesAll.SketchLoftTooth.Sketch(intOption).Entities,
                        PartFeaturesALL.PlanesCI.ciPlaneFront, retNewSketch, nextInsertionpt, strSketchNameOptional, , dblScale)

                Catch ex As Exception
                    Return 99
                End Try

            End If


            'Unsuppress all of the features
            Dim First1 As SldWorks.Feature
            Dim First As SldWorks.Feature
            Dim nm As String

            ' First pass: each feature name is selected as a body feature and unsuppressed. Names
            ' of other types fail to select, and bRet is not checked.
            First1 = myModel.FirstFeature
            myModelExt = myModel.Extension

            While Not (First1 Is Nothing)
                nm = First1.Name
                bRet = myModelExt.SelectByID2(nm, "BODYFEATURE", 0, 0, 0, False, 0, Nothing, 0)
                bRet = myModel.EditUnsuppress2()
                First1 = First1.GetNextFeature
            End While


            ' Second pass does the same for sketches.
            First = myModel.FirstFeature

            While Not (First Is Nothing)
                nm = First.Name

                bRet = myModelExt.SelectByID2(nm, "SKETCH", 0, 0, 0, False, 0, Nothing, 0)
                bRet = myModel.EditUnsuppress2
                First = First.GetNextFeature
            End While

        ElseIf TypeOf myComponent Is SplineExternal Then

            'GearTrax has to be turned off to get the axis to draw
            Dim mySplineExternal As SplineExternal
            mySplineExternal = myComponent

            Try


                retNewSketch = DrawSketch(retOpenSketch, myPartFeaturesAll.SketchExtrudeTooth.SketchCI.Entities,
                    PartFeaturesALL.PlanesCI.ciPlaneFront, retNewSketch, nextInsertionpt, myPartFeaturesAll.SketchExtrudeTooth.SketchCI.SketchName, , dblScale)

                ReBuildPart(swApp, retOpenSketch)

                RestoreStates(swApp, retOpenSketch)


                'Get the configuration of the component or assemply
                swConfigurationNames = Nothing
                swConfigurationNames = myModel.GetConfigurationNames()
                If swConfigurationNames Is Nothing Then
                    Return 91   'At least "Default" should have been returned as a part or assembly has a default configuration
                End If

                ConfigFound = False
                For Each varConfNames In swConfigurationNames
                    If myPartFeaturesAll.PartName = varConfNames Then
                        ConfigFound = True
                    End If
                Next


                ' Create a configuration once all the parts are created and assign the custom properties to that configuration
                sConfNames = "Default"

                'Check to see if the part has been created or the annotation has already been created.
                If strSketchNameOptional = "" Then
                    swConfigMgr = myModel.ConfigurationManager
                    swConfig = swConfigMgr.AddConfiguration(myPartFeaturesAll.PartName, "Created by GearTeq",
                                                             myPartFeaturesAll.PartName, 0, sConfNames, "This is used for annotating the individual component.")

                    swConfig = swConfigMgr.ActiveConfiguration
                    objCustPropMgr = swConfig.CustomPropertyManager

                End If


                If ConfigFound = True Then
                    ' Modify custom part properties
                    ProcessCustomProperty(myComponent, myModel, "", "", "UPDATE")
                Else
                    ' Add custom part properties
                    ProcessCustomProperty(myComponent, myModel, "", "", "NEW")
                End If


            Catch ex As Exception
                Return 99
            End Try


        ElseIf TypeOf myComponent Is SplineInternal Then

            'GearTrax has to be turned off to get the axis to draw
            Dim mySplineInternal As SplineInternal
            mySplineInternal = myComponent

            Try
                retNewSketch = DrawSketch(retOpenSketch, myPartFeaturesAll.SketchExtrudeTooth.SketchCI.Entities,
                    PartFeaturesALL.PlanesCI.ciPlaneFront, retNewSketch, nextInsertionpt, myPartFeaturesAll.SketchExtrudeTooth.SketchCI.SketchName, , dblScale)

                ReBuildPart(swApp, retOpenSketch)

                RestoreStates(swApp, retOpenSketch)


                'Get the configuration of the component or assemply
                swConfigurationNames = Nothing
                swConfigurationNames = myModel.GetConfigurationNames()
                If swConfigurationNames Is Nothing Then
                    Return 91   'At least "Default" should have been returned as a part or assembly has a default configuration
                End If

                ConfigFound = False
                For Each varConfNames In swConfigurationNames
                    If myPartFeaturesAll.PartName = varConfNames Then
                        ConfigFound = True
                    End If
                Next


                ' Create a configuration once all the parts are created and assign the custom properties to that configuration
                sConfNames = "Default"

                'Check to see if the part has been created or the annotation has already been created.
                If strSketchNameOptional = "" Then
                    swConfigMgr = myModel.ConfigurationManager
                    swConfig = swConfigMgr.AddConfiguration(myPartFeaturesAll.PartName, "Created by GearTeq",
                                                                     myPartFeaturesAll.PartName, 0, sConfNames, "This is used for annotating the individual component.")

                    swConfig = swConfigMgr.ActiveConfiguration
                    objCustPropMgr = swConfig.CustomPropertyManager

                End If

                If ConfigFound = True Then
                    ' Modify custom part properties
                    ProcessCustomProperty(myComponent, myModel, "", "", "UPDATE")
                Else
                    ' Add custom part properties
                    ProcessCustomProperty(myComponent, myModel, "", "", "NEW")
                End If


            Catch ex As Exception
                Return 99
            End Try



        ElseIf TypeOf myComponent Is Sprocket Then

            Try
                ' Notice sketches are now specified from the pre sketch library

                retNewSketch = DrawSketch(retOpenSketch, myPartFeaturesAll.SketchExtrudeTooth.SketchCI.Entities,
                    PartFeaturesALL.PlanesCI.ciPlaneFront, retNewSketch, nextInsertionpt, myPartFeaturesAll.SketchExtrudeTooth.SketchCI.SketchName, , dblScale)

                ' State is restored on both success and failure, so sprocket and bevel never add a
                ' configuration or properties.
                RestoreStates(swApp, retOpenSketch)

            Catch ex As Exception

                RestoreStates(swApp, retOpenSketch)
                Return 98
            End Try

        ElseIf TypeOf myComponent Is Bevel Then

            Try
                ' Notice sketches are now specified from the pre sketch library

                retNewSketch = DrawSketch(retOpenSketch, myPartFeaturesAll.Sweep.SketchesCI(intOption).Entities,
                    PartFeaturesALL.PlanesCI.ciTop, retNewSketch, nextInsertionpt,
                                          , , dblScale)

                RestoreStates(swApp, retOpenSketch)

            Catch ex As Exception
                'If an error here, then the bevel teeth will not work properly.

                RestoreStates(swApp, retOpenSketch)
                Return 97
            End Try
        Else
            Return 3
        End If

        Return 0


    End Function

    ''' <summary>
    ''' objCadPartRET is set to the active document only when that document is a part. For
    ''' assemblies, drawings or no document it becomes Nothing. When the application is missing, it
    ''' is left untouched.
    ''' </summary>
    Public Function GetOpenSketch(ByRef objCadPartRET As Object) As Object
        'This will determine if a sketch is open or not. If sketch is open, it will
        'return the class of that sketch. If not it will return Nothing

        Dim swApp As SldWorks.SldWorks

        Dim NewSketch As SldWorks.Sketch


        swApp = GetCAD()

        If swApp Is Nothing Then Return Nothing

        objCadPartRET = swApp.ActiveDoc
        If TypeOf objCadPartRET Is SldWorks.PartDoc Then
            NewSketch = objCadPartRET.GetActiveSketch2()
            Return NewSketch
        Else
            objCadPartRET = Nothing
            Return Nothing
        End If


    End Function

    ''' <summary>
    ''' Returns Nothing when the sketch or helix is missing. Otherwise it returns a collection
    ''' holding zero or one renamed feature.
    ''' </summary>
    Private Function InsertHelixCut(ByVal objPart As Object, ByVal Sketch As Object,
                                     ByVal Helix As Object, ByVal strName As String, ByVal isCut As Boolean) As Microsoft.VisualBasic.Collection
        frmGearTrax.DrawStatusText("Cutting: " & strName)
        Dim tempHelix As Object
        tempHelix = Nothing

        Dim kluge As Microsoft.VisualBasic.Collection
        kluge = New Microsoft.VisualBasic.Collection


        'Make sure there are a sketch and a helix
        If Sketch Is Nothing Then Return Nothing
        If Helix Is Nothing Then Return Nothing

        'Select both objects
        objPart.ClearSelection()

        Sketch.Select(True)
        Helix.Select(True)
        If isCut = True Then
            ' The sweep takes its profile and path from the selection. If exactly two objects are
            ' not selected, no feature is attempted and the collection comes back empty.
            If objPart.SelectionManager.GetSelectedObjectCount = 2 Then
                Try
                    ' Any exception from feature creation is swallowed. Failure shows only as an
                    ' empty collection.
                    tempHelix = objPart.FeatureManager.InsertCutSwept3(
                        False,
                        True,
                        0,
                        False,
                        False,
                        0,
                        0,
                        False,
                        0,
                        0,
                        0,
                        0,
                        1,
                        1,
                        0,
                        1)
                Catch ex As Exception

                End Try
            End If

            If Not (tempHelix Is Nothing) Then
                tempHelix.name = strName     'Rename the feature
                kluge.Add(tempHelix)
            End If

        Else
            If objPart.SelectionManager.GetSelectedObjectCount = 2 Then
                Try
                    tempHelix = objPart.FeatureManager.InsertProtrusionSwept3(
                        False,
                        False,
                        0,
                        False,
                        False,
                        0,
                        0,
                        False,
                        0,
                        0,
                        0,
                        0,
                        True,
                        True,
                        True,
                        0,
                        True)


                Catch ex As Exception

                End Try
            End If

            If Not (tempHelix Is Nothing) Then
                tempHelix.name = strName     'Rename the feature
                kluge.Add(tempHelix)
            End If
        End If


        Return kluge

    End Function
    ''' <summary>
    ''' Builds a 3D curve from points rather than a true helix. J ties the gear's turn to the worm's
    ''' turn, and the points are read back from the selection as the curve. ZDistance, sngStartAngle
    ''' and nDirCCW do not change any point.
    ''' </summary>
    Private Function CreateCycloidalHelix(ByVal objCadPart As Object, ByVal DiaWorm As Double,
                                              ByVal CenterDistance As Double, ByVal ZDistance As Double,
                                              ByVal Threads As Integer, ByVal Teeth As Integer, ByVal dblRevs As Double,
                                              ByVal sngStartAngle As Single, ByVal intDirection As Integer,
                                              ByVal blnCCW As Boolean, ByVal strHelixName As String, ByVal Scale As Double) As Object

        'Creates a helical curve traversing angle.
        Dim retHelix As Object
        Dim J, X, Y, Z As Double
        Dim dblAngle As Double
        Dim dblRadius As Double
        Dim ptVector As Integer
        Dim incVal As Double
        Dim MyX As Double
        Dim nDirCCW As Short
        Dim xMult As Integer
        retHelix = Nothing

        'resolution
        ptVector = 90

        'Adjust the arc length to be appropriately proportional.
        'Side effects: It is the circumference divided by the number of vectors
        'horizontal length divided by vertical length times Pi*Dia
        incVal = (2.0# * System.Math.PI) / ptVector

        'Adjust the incrementation value to be proportional to the number of teeth and threads
        'per worm turn.
        'Side effects: If this is not done, then Vertical Height doesn't match Horizontal width
        J = 1.0# / (Teeth / Threads)

        dblRadius = DiaWorm / 2.0#

        'Adjust for direction of rotation, boolean value is True if rotating counter-clockwise.
        nDirCCW = 1
        If blnCCW = True Then nDirCCW = -1

        'Adjust for the sense of the cutter being installed
        xMult = 1
        If intDirection = 0 Then xMult = -1

        'BeginCurve
        objCadPart.InsertCurveFileBegin()

        ' The 0.00001 lets the last point at exactly 2π·dblRevs survive rounding as the 4° steps
        ' add up. For dblRevs = 1 this writes 91 points, from 0 to 360 degrees.
        For dblAngle = 0 To (System.Math.PI * 2.0# * dblRevs) + 0.00001 Step incVal
            ' X is the distance from the gear axis to the point on the worm circle. With
            ' CenterDistance 50 and DiaWorm 20 it runs from 40 at angle 0 to 60 at 180 degrees.
            X = CenterDistance - (dblRadius * System.Math.Cos(dblAngle))
            ' Y and Z turn that distance about the gear axis by dblAngle·J. intDirection 0 makes
            ' xMult -1, which mirrors the sense of the Y rotation.
            Y = X * System.Math.Sin(dblAngle * J) * (-xMult)
            Z = X * System.Math.Cos(dblAngle * J)

            MyX = Math.Sin(dblAngle) * dblRadius

            'Set the points.
            objCadPart.InsertCurveFilePoint((-Y * Scale), (Z * Scale), (-MyX * Scale))
        Next dblAngle


        'Terminate the inserted points
        objCadPart.InsertCurveFileEnd()

        Dim MySelMgr As Object
        MySelMgr = objCadPart.SelectionManager

        ' The finished curve is expected to be the selected object. If nothing is selected,
        ' Nothing is returned. The selection is cleared afterwards so later append selects start
        ' empty.
        If MySelMgr.GetSelectedObjectCount() <> 0 Then
            retHelix = MySelMgr.GetSelectedObject2(1) 'Retrieve the last item selected
            objCadPart.ClearSelection()  'reset the selection object
        End If

        Return retHelix

    End Function

End Module
