' Builds worm-wheel and bevel tooth-cut geometry through the CAD application's API and inserts
' components into assemblies. The worm routine saves a wheel part and a cutter part and combines
' them in an interim assembly, where the wheel is cavity-cut. It then returns to the wheel part
' and patterns the cavities twice: first a two-instance circular pattern per cavity, then a tooth
' pattern driven by the gear's part-feature data. The bevel routines need an active part; they
' build one plane and sketch per sweep section, run a guide curve through the sections and loft
' them. The assembly helpers fill the 16-entry transform array that the component-insertion call
' expects, and a comment routine writes the gear parameters into the part's comments folder.
Imports SldWorks
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

Imports System
Imports System.ComponentModel


Partial Module CadRoutines


    ''' <summary>
    ''' Returns False for non-enveloping sets, Nothing when the cutter cannot be saved or the
    ''' assembly cannot be started, and otherwise whatever the last pattern call produced. It works
    ''' on the shared objCAD session and assigns the shared objCadAssy, which the later saves read.
    ''' </summary>
    Function CreateAdvanceWormGearRev1(objC As WormGearSet, myAP As AssyPosition, strName As String, strPath As String, blnForDoubleEnveloping As Boolean) As Object
        Dim strInterimAssyPath As String
        Dim strWheelCutterPath As String
        Dim strCutterAssyPath As String
        Dim strWheelPath As String
        Dim strCadGearToothSketchName As String
        Dim i As Short
        Dim objCadAddComp As Object
        Dim lngErrors As Long, lngwarnings As Long
        Dim lngActivateErrors As Long
        Dim objCadPart As SldWorks.PartDoc

        ' Because the function returns Object, this path hands back a boxed False rather than
        ' Nothing, so callers must test for both.
        If objC.Enveloping_System = WormGearSet.Enveloping.Non_Enveloping Then
            Return False
        End If

        If objC.Enveloping_System = WormGearSet.Enveloping.Duplex_Worm_Helical Then
        End If

        GearTrax.frmGearTrax.DrawStatusText("Creating worm wheel")

        strInterimAssyPath = "InterimAssy"

        ' An empty name falls back to a fixed wheel name, which is also the document name
        ' activated later to reach the wheel part.
        If strName = "" Then
            strName = "Worm01_wheel"
        End If
        ' The trailing-separator test avoids a doubled backslash: a folder of "parts\" or "parts"
        ' both give "parts\Worm01_wheel" followed by strPartExtension.
        If Right(strPath, 1) = "\" Then
            strWheelPath = strPath & strName & strPartExtension
        Else
            strWheelPath = strPath & "\" & strName & strPartExtension
        End If
        ' The cutter file and the interim assembly always use fixed names in the same folder. The
        ' later ActivateDoc2 and CloseCadDoc calls find them by those same names, so renaming one
        ' here means renaming it there too.
        If Right(strPath, 1) = "\" Then
            strWheelCutterPath = strPath & "Cutter" & strPartExtension
            strCutterAssyPath = strPath & strInterimAssyPath
        Else
            strWheelCutterPath = strPath & "\Cutter" & strPartExtension
            strCutterAssyPath = strPath & "\" & strInterimAssyPath
        End If

        'Save the wheel and the cutter in cad files so that we can create the assembly.
        CreatePartInCad(objC, myAP, strWheelPath, 1)


        ' Only the cutter save (mode 3) is checked; on failure the model-creation flag is cleared
        ' before Nothing is returned.
        If CreatePartInCad(objC, myAP, strWheelCutterPath, 3) = False Then
            MessageBox.Show(objC.strName & " was Not created Or saved in CAD.",
                "GearTrax", MessageBoxButtons.OK)
            GearTrax.frmGearTrax.blnCreatingModel = False
            Return Nothing
        End If


        strCadGearToothSketchName = ""


        ' The new assembly takes the set's length units as text; it is checked for Nothing only
        ' after the two waits.
        objCadAssy = StartNewAssembly(objCAD, objC.LengthUnits.ToString())

        Pause(1000)

        WAIT(1000)
        If objCadAssy Is Nothing Then
            MsgBox("GearTrax was Not able to start the assembly.", MsgBoxStyle.Information)

            Return Nothing
        End If


        ' Saving at once gives the new assembly the InterimAssy file name that the activation and
        ' closing steps below look up; a failed save is ignored here.
        Try
            SaveCadAssembly(objCadAssy, strCutterAssyPath)
        Catch ex As Exception

        End Try

        Dim CadScaling As Double
        Dim objCADDoc As Object = Nothing

        ' The wheel is opened only when its file exists; otherwise objCADDoc stays Nothing and is
        ' passed that way to the cavity cut.
        If DetermineIfFileExists(strWheelPath) Then
            objCADDoc = objCAD.OpenDoc6(strWheelPath, 1, 0, "Default", lngErrors, lngwarnings)
        End If

        CadScaling = GetCadScaling(objC)


        ' The wheel goes in at the origin with no rotation; a Nothing result only raises a message
        ' and the routine carries on.
        objCadAddComp = AddComponentToAssembly(objCAD, objCadAssy, strWheelPath, "Default", 0, 0, 0, 0, "Z"c)

        If objCadAddComp Is Nothing Then MessageBox.Show(strName & "  add Is nothing")

        'Activate the worm-wheel assembly.
        objCAD.ActivateDoc2("InterimAssy.SLDASM", False, lngActivateErrors)


        ' The extra cutter length is the gear lead in CAD units times a factor chosen by tooth
        ' count, and the first matching case wins. The factor is 1.25 below 15 teeth, 1.35 for 15
        ' to 36, 1.5 for 37 to 119, and 2.0 from 120 up. For 40 teeth, a lead of 10 and a scaling
        ' of 0.001, this gives 10 × 0.001 × 1.5 = 0.015.
        Dim dblAdditionalExtension As Double


        'Make a correction to verify the hob cutter length based on the number of teeth.
        Select Case objC.intNumberOfTeeth
            Case Is < 15
                dblAdditionalExtension = objC.dblGearLead * CadScaling * 1.25
            Case Is < 20
                dblAdditionalExtension = objC.dblGearLead * CadScaling * 1.35
            Case Is < 30
                dblAdditionalExtension = objC.dblGearLead * CadScaling * 1.35
            Case Is < 37
                dblAdditionalExtension = objC.dblGearLead * CadScaling * 1.35
            Case Is < 45
                dblAdditionalExtension = objC.dblGearLead * CadScaling * 1.5
            Case Is < 50
                dblAdditionalExtension = objC.dblGearLead * CadScaling * 1.5
            Case Is < 60
                dblAdditionalExtension = objC.dblGearLead * CadScaling * 1.5
            Case Is < 70
                dblAdditionalExtension = objC.dblGearLead * CadScaling * 1.5
            Case Is < 80
                dblAdditionalExtension = objC.dblGearLead * CadScaling * 1.5
            Case Is < 90
                dblAdditionalExtension = objC.dblGearLead * CadScaling * 1.5
            Case Is < 120
                dblAdditionalExtension = objC.dblGearLead * CadScaling * 1.5
            Case Is < 180
                dblAdditionalExtension = objC.dblGearLead * CadScaling * 2.0
            Case Else
                dblAdditionalExtension = objC.dblGearLead * CadScaling * 2.0
        End Select


        ' Pressure angles under 18 double the extension, so the 0.015 example at 14.5 degrees
        ' becomes 0.03. The center distance and pitch diameter passed to the cut below are scaled
        ' by the same CadScaling.
        If objC.dblPressureAngle < 18 Then


            dblAdditionalExtension = dblAdditionalExtension * 2
        End If
        '.....Cut the wheel blank to create the complete worm wheel, not yet for worm-hobbing based on updated functions.
        CavityCutTheWheelRev2023(objCadAssy, objCADDoc, objC.dblCenterDistance * CadScaling, objC.dblPitchDiameter * CadScaling,
                                 objC.intNumOfHobs, objC.intNumOfCavities, dblAdditionalExtension, strName, strWheelCutterPath,
                                 objC.intNumberOfTeeth, objC.intThreads, 1.1, objC.Direction_Gear)


        'Save the current cad assembly, make sure we saved the file after cut before positioning.
        Try
            ' This second save stores the cut result before the assembly and then the cutter
            ' document are closed by name.
            SaveCadAssembly(objCadAssy, strCutterAssyPath)
        Catch ex As Exception

        End Try

        CloseCadDoc(objCAD, "InterimAssy.SLDASM")
        CloseCadDoc(objCAD, "Cutter" & strPartExtension)


        'Close the wheel and recall the wheel file
        objCAD.ActivateDoc2(strName, False, lngActivateErrors)

        ' With the interim documents closed, the wheel activated by name becomes the active
        ' document. Planes 3 and 1 from strPlane are selected together, the second call adding to
        ' the selection, so InsertAxis2 builds an axis along their intersection.
        objCadPart = objCAD.ActiveDoc
        '...select the plane to insert an axis
        objCadPart.SelectByID(strPlane(objCadPart, 3), "PLANE", 0, 0, 0)
        objCadPart.AndSelectByID(strPlane(objCadPart, 1), "PLANE", 0, 0, 0)

        objCadPart.InsertAxis2(True)


        Dim objCCTPatternName As Object

        Dim objCavityName As Object


        '...add the first cavity
        objCavityName = RenameCavityRev1(objCadPart, 1)
        ' The collection starts with the renamed first cavity and is passed unchanged to every
        ' pattern call in the loop below.
        Dim colObjectNames As New Collection
        colObjectNames.Add(objCavityName)

        'About at this point the wormgear has been completely cut and ready for the pattern cavities.
        'Pattern the cavities.
        For i = objC.intNumOfCavities To (1) Step -1
            'select the cavity
            objCadPart.SelectByID("Cavity" & i.ToString, "BODYFEATURE", 0, 0, 0)
            'Unsuppress the cavity
            objCadPart.EditUnsuppress2()

            ' The loop runs from the highest cavity down to 1; each cavity is unsuppressed and
            ' patterned with 2 instances over π about Axis2 under the name CavityNSide2. With
            ' three cavities, Cavity3 and Cavity2 end suppressed and Cavity1 stays active, so the
            ' result kept from the final pass belongs to Cavity1. If intNumOfCavities is below 1,
            ' the loop never runs and the result stays Nothing.
            objCCTPatternName = PatternCircularCI2023(objCAD, objCadPart, "Cavity" & i.ToString, colObjectNames, "Axis2",
                                                      Nothing, 2, Math.PI, "Cavity" & i.ToString & "Side2", False, 0)


            '...suppress all but the first.
            If i <> 1 Then
                'Select the cavity to suppress
                objCadPart.SelectByID("Cavity" & i.ToString, "BODYFEATURE", 0, 0, 0)
                ' For every cavity but the first, the cavity is suppressed again and Axis3 is
                ' unsuppressed before the next pass.
                objCadPart.EditSuppress2()

                'Select the axis to unsuppress
                objCadPart.SelectByID("Axis3", "AXIS", 0, 0, 0)
                objCadPart.EditUnsuppress2()
            End If
        Next i

        ' The collection is reset to hold only the last cavity pattern, so the tooth pattern below
        ' repeats that feature.
        colObjectNames.Clear()
        colObjectNames.Add(objCCTPatternName)

        Dim dblScale As Double
        ' The pattern radius from the part data is converted with this meter scale, not with the
        ' CadScaling used for the cut.
        dblScale = CadScale(objC, CadUnits.ciM)


        ' Only a circular pattern type is applied. colObjectNames(1) is the first item of the
        ' 1-based Collection, and its Name is read late-bound. A failure in this call is swallowed
        ' and the cavity pattern result is kept.
        Dim objPC As PartFeaturesALL = objC.PartCADGear(myAP)
        If colObjectNames.Count > 0 Then
            If objPC.Pattern.PatternType = EntitiesCI.PatternType.Circular Then
                Try
                    objCCTPatternName = PatternCircularCI2023(objCAD, objCadPart, colObjectNames(1).Name,
                        colObjectNames, "Axis1", Nothing,
                        objPC.Pattern.TeethToPattern,
                        objPC.Pattern.RepeatIncrement, objPC.Pattern.Name,
                        True,
                        objPC.Pattern.dblPatternRadius * dblScale)
                Catch ex As Exception

                End Try
            End If
        End If


        ' The returned object is the tooth pattern when that call succeeded, otherwise the last
        ' cavity pattern from the loop.
        Return objCCTPatternName


    End Function
    ''' <summary>
    ''' Strips a lowercase ".gtx" ending and saves as an assembly: "set.gtx" becomes "set.SLDASM",
    ''' and "parts\InterimAssy" becomes "parts\InterimAssy.SLDASM". Right is case-sensitive, so
    ''' "set.GTX" becomes "set.GTX.SLDASM". A SaveAs2 result of 0 is reported as True, and any other
    ''' code as False.
    ''' </summary>
    Function SaveCadAssembly(objCadAssy As Object, strName As String) As Boolean
        Dim strAssy As String
        Dim intTemp As Integer

        If Right(strName, 4) = ".gtx" Then

            strAssy = Left(strName, strName.Length - 4)

        Else
            strAssy = strName

        End If
        '....save and use the directory of the part for assemblies.
        intTemp = objCadAssy.SaveAs2(strAssy & ".SLDASM", 0, False, False)

        If intTemp = 0 Then Return True

        Return False


    End Function


    ''' <summary>
    ''' Builds one text block in order: an optional revision time stamp, then the program version
    ''' with the last four serial characters, then lines for the first type objCompCI matches. An
    ''' unmatched type gets the header only. The text goes into the part's comments folder as a new
    ''' or updated comment with a fixed name.
    ''' </summary>
    Public Sub AddCommentToCADPart(objCadPart As Object, objCompCI As Object, blnRevise As Boolean)
        Dim ModDoc As SldWorks.ModelDoc2
        Dim Feat As SldWorks.Feature = Nothing
        Dim FeatMgr As SldWorks.FeatureManager = Nothing
        Dim FeatType As String
        Dim CommentFolder As SldWorks.CommentFolder
        Dim Comment As SldWorks.Comment
        Dim vAllComments As Object
        Dim strComment As String

        ModDoc = objCadPart
        Feat = ModDoc.FirstFeature

        FeatMgr = ModDoc.FeatureManager


        strComment = ""

        If blnRevise = False Then
            strComment = ""
        Else
            strComment = "Revised " & Now.ToString
        End If
        'Add GearTrax version to the comment
        strComment = strComment & vbCrLf & "Created by GearTrax version " & Application.ProductVersion
        ' Right returns the whole serial when it has fewer than four characters.
        strComment = strComment & "." & Right(objRegistration.SerialNumber(), 4) & vbCrLf
        'Add the information about the gear or spline.
        If TypeOf (objCompCI) Is Spur Then
            With CType(objCompCI, Spur)
                strComment = strComment & vbCrLf & "Standard " & .Gear_Standard.ToString
                strComment = strComment & vbCrLf & "Pitch Diametral Normal " & .Pitch_Diametral_Normal
                strComment = strComment & vbCrLf & "Number of teeth " & .Number_of_teeth.ToString
                strComment = strComment & vbCrLf & "Pitch Diameter " & .Diameter_Pitch.ToString
                strComment = strComment & vbCrLf & "Backlash " & .Backlash.ToString
                strComment = strComment & vbCrLf & "Addendum Modification Coefficient " & .Addendum_Modification_Coefficient.ToString
                strComment = strComment & vbCrLf & "Helix Angle " & .Helix_Angle.ToString
                If .Crowning_Type <> Spur.Crowning.None Then
                    strComment = strComment & vbCrLf & "Crowning Type " & .Crowning_Type.ToString
                    strComment = strComment & vbCrLf & "Crowning Drop " & .Crowning_Drop.ToString
                End If
            End With
        ElseIf TypeOf (objCompCI) Is Bevel Then
            With CType(objCompCI, Bevel)
                strComment = strComment & vbCrLf & "Bevel Type " & .Bevel_Type.ToString
                strComment = strComment & vbCrLf & "Manufacturing Method " & .Manufacturing_Method.ToString
                strComment = strComment & vbCrLf & "Diametral Pitch " & .Diametral_Pitch
                strComment = strComment & vbCrLf & "Number of teeth " & .Number_of_teeth.ToString
                strComment = strComment & vbCrLf & "Pitch Diameter " & .Diameter_Pitch.ToString
                strComment = strComment & vbCrLf & "Backlash " & .Backlash.ToString
                strComment = strComment & vbCrLf & "Spiral Angle " & .Spiral_Angle.ToString
                strComment = strComment & vbCrLf & "Pitch Angle " & .Angle_Pitch.ToString
                strComment = strComment & vbCrLf & "Addendum Modification Coefficient " & .Coefficient_Addendum_Modification.ToString
            End With
        ElseIf TypeOf (objCompCI) Is Sprocket Then
            With CType(objCompCI, Sprocket)
                strComment = strComment & vbCrLf & "Chain Number " & .Chain_Number.ToString
                strComment = strComment & vbCrLf & "Number of teeth " & .Number_of_Teeth.ToString
                strComment = strComment & vbCrLf & "Pitch Diameter " & .Diameter_Pitch.ToString
            End With
        ElseIf TypeOf (objCompCI) Is GearBelt Then
            With CType(objCompCI, GearBelt)
                strComment = strComment & vbCrLf & "Belt Pitch " & .Belt_Pitch.ToString
                strComment = strComment & vbCrLf & "Number of teeth " & .Number_of_Teeth.ToString
                strComment = strComment & vbCrLf & "Pitch Diameter " & .Diameter_Pitch.ToString
            End With
        ElseIf TypeOf (objCompCI) Is BeltPulley Then
            With CType(objCompCI, BeltPulley)
                strComment = strComment & vbCrLf & "Belt Section " & .Belt_Section.ToString
                strComment = strComment & vbCrLf & "Number of grooves " & .Number_Of_Grooves.ToString
                strComment = strComment & vbCrLf & "Pitch Diameter " & .Diameter_Pitch.ToString
            End With
        ElseIf TypeOf (objCompCI) Is WormGearSet Then
            With CType(objCompCI, WormGearSet)
                strComment = strComment & vbCrLf & "Gear Standard " & .Gear_Standard.ToString
                strComment = strComment & vbCrLf & "Gear System " & .Gear_System.ToString
                strComment = strComment & vbCrLf & "Diametral Pitch " & .Diametral_Pitch
                strComment = strComment & vbCrLf & "Number of teeth " & .Number_of_Teeth.ToString
                strComment = strComment & vbCrLf & "Pitch Diameter Gear " & .Diameter_Pitch_Gear.ToString
                strComment = strComment & vbCrLf & "Pitch Diameter Worm " & .Diameter_Pitch_Worm.ToString
                strComment = strComment & vbCrLf & "Enveloping System " & .Enveloping_System.ToString
                If .Gear_Standard = WormGearSet.Standards.DIN_867 Then
                    strComment = strComment & vbCrLf & "DIN 3972 Profile " & .DIN_3972_Profile.ToString
                End If
            End With

        ElseIf TypeOf (objCompCI) Is SplineExternal Then
            With CType(objCompCI, SplineExternal)
                strComment = strComment & vbCrLf & "Standard " & .Standard.ToString
                ' The gauge line comes from the shared objSplineEXT object, not from objCompCI.
                ' And and Or here do not short-circuit, so every comparison is evaluated.
                If (.Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 _
                    Or .Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989) _
                    And objSplineEXT.Spline_Gages_EXT <> SplineExternal.CADCreatingGoNoGo.NotCreatingGoNoGo Then
                    strComment = strComment & vbCrLf & objSplineEXT.Spline_Gages_EXT.ToString
                End If
                ' Only the ANSI diametral standard reports a diametral pitch; every other standard
                ' reports a module.
                If .Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                    strComment = strComment & vbCrLf & "Pitch Diametral " & .Pitch_Diametral
                Else
                    strComment = strComment & vbCrLf & "Module " & .Modular
                End If
                strComment = strComment & vbCrLf & "Root And Fit " & .Root_and_Fit.ToString
                ' The DIN manufacturing method appears only for DIN 5480 and DIN 5482.
                If .Standard = SplineInherit.InternationalStandard.DIN_5480 _
                    Or .Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                    strComment = strComment & vbCrLf & "Manufacturing Method DIN " & .Manufacturing_Method_DIN.ToString
                End If
                strComment = strComment & vbCrLf & "Number of teeth " & .Number_of_teeth.ToString
                strComment = strComment & vbCrLf & "Pitch Diameter " & .Diameter_Pitch.ToString
                strComment = strComment & vbCrLf & "Pressure Angle " & .Pressure_Angle.ToString
            End With
        ElseIf TypeOf (objCompCI) Is SplineInternal Then
            With CType(objCompCI, SplineInternal)
                strComment = strComment & vbCrLf & "Standard " & .Standard.ToString
                ' Mirrors the external-spline branch but reads the gauge setting from the shared
                ' objSplineINT object.
                If (.Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 _
                    Or .Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989) _
                    And objSplineINT.Spline_Gages_INT <> SplineInternal.CADCreatingGoNoGo.NotCreatingGoNoGo Then
                    strComment = strComment & vbCrLf & objSplineINT.Spline_Gages_INT.ToString
                End If
                If .Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Then
                    strComment = strComment & vbCrLf & "Pitch Diametral " & .Pitch_Diametral
                Else
                    strComment = strComment & vbCrLf & "Module " & .Modular
                End If
                strComment = strComment & vbCrLf & "Root And Fit " & .Root_and_Fit.ToString
                If .Standard = SplineInherit.InternationalStandard.DIN_5480 _
                    Or .Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                    strComment = strComment & vbCrLf & "Manufacturing Method DIN " & .Manufacturing_Method_DIN.ToString
                End If
                strComment = strComment & vbCrLf & "Number of teeth " & .Number_of_teeth.ToString
                strComment = strComment & vbCrLf & "Pitch Diameter " & .Diameter_Pitch.ToString
                strComment = strComment & vbCrLf & "Pressure Angle " & .Pressure_Angle.ToString
            End With

        End If

        ' Without revision, the walk continues through the whole feature tree and adds a new named
        ' comment to each comments folder it meets; the name is set after UpdateFeatureTree.
        If blnRevise = False Then
            Do Until Feat Is Nothing
                FeatType = Feat.GetTypeName
                If FeatType = "CommentsFolder" Then
                    CommentFolder = Feat.GetSpecificFeature2
                    Comment = CommentFolder.AddComment(strComment)
                    FeatMgr.UpdateFeatureTree()
                    Comment.Name = "GearTrax comment"

                End If
                Feat = Feat.GetNextFeature
            Loop
        Else
            ' In revision mode only the first comments folder is handled. Its first comment is
            ' overwritten when it carries the fixed name and left alone when it has another name;
            ' a new named comment is added when the folder has none.
            Do Until Feat Is Nothing
                FeatType = Feat.GetTypeName
                If FeatType = "CommentsFolder" Then
                    CommentFolder = Feat.GetSpecificFeature2
                    vAllComments = CommentFolder.GetComments
                    ' Indexing an empty or missing comment list throws; the catch leaves Comment
                    ' as Nothing, which routes to the add branch.
                    Try
                        Comment = vAllComments(0)
                    Catch ex As Exception

                    End Try
                    If Comment Is Nothing = False Then
                        If Comment.Name = "GearTrax comment" Then
                            Comment.Text = strComment
                        End If
                    Else
                        Comment = CommentFolder.AddComment(strComment)
                        FeatMgr.UpdateFeatureTree()
                        Comment.Name = "GearTrax comment"
                    End If
                    Exit Do
                End If
                Feat = Feat.GetNextFeature
            Loop
        End If


    End Sub
    Private Sub SetToIsometricView()



    End Sub

    ''' <summary>
    ''' Reads the bevel's part-feature data for the given assembly position. Only when the active
    ''' document is a part does it build the tooth cut there with meter-based scaling; any other
    ''' active document gets a message instead.
    ''' </summary>
    Public Sub CreateBevelToothCut(myBevel As Bevel, myAPBevel As AssyPosition)
        Dim objPartCI As PartFeaturesALL

        Dim CadScaling As Double
        '....verify if active document is part

        Dim objCADNow As SldWorks.SldWorks
        Dim objCADDoc As Object

        objPartCI = myBevel.PartCAD(myAPBevel, False)

        objCADNow = GetCAD()
        objCADDoc = objCADNow.ActiveDoc

        If TypeOf objCADDoc Is SldWorks.PartDoc Then


            CadScaling = CadScale(myBevel, CadUnits.ciM)

            Dim colObjectsToPattern As New Microsoft.VisualBasic.Collection
            CreateCompleteBevelToothCut(
                objPartCI, objCADDoc, CadScaling,
                colObjectsToPattern)
            ' CreatePlaneBy3Points turns direct-add mode on; no SaveStates/RestoreStates pair
            ' surrounds this call, so it is turned off here.
            objCADDoc.SetAddToDB(False)

        Else
            MessageBox.Show("The active file in SOLIDWORKS Is Not a part document.",
                "GearTrax", MessageBoxButtons.OK)
        End If

    End Sub
    ''' <summary>
    ''' Does nothing beyond the Nothing check unless the sweep has a name. For each sweep section it
    ''' builds a plane named bPlane1, bPlane2 and so on from three scaled points, draws the section
    ''' on it and keeps the sketch feature in order, which is the order the loft uses. With 3
    ''' sections, varMatrix is 3 × 3 and holds the first plane point of each section.
    ''' </summary>
    Public Sub CreateCompleteBevelToothCut(objPartCI As PartFeaturesALL, objCadPart As PartDoc,
            mUnits As Double, ByRef colObjectsToPattern As Microsoft.VisualBasic.Collection)
        Dim colFeat As New Collection

        Dim strLoftFromCurveAtSpline As Object

        Dim blnGuideCurve As Boolean


        If objCadPart Is Nothing Then
            MessageBox.Show("There Is Not a part document open in SOLIDWORKS to add the tooth cut.",
                "GearTrax", MessageBoxButtons.OK)

            Exit Sub
        End If

        If objPartCI.Sweep.Name <> "" Then

            Dim objSketchCI As New SketchCI

            Dim varMatrix(,) As Double

            Dim objFeatureSketch As Feature
            Dim objPl2 As Object
            Dim varGuideCurveName As String
            Try
                ' View and zoom failures are ignored; the geometry steps below do not depend on
                ' them.
                objCadPart.ShowNamedView2("*Isometric", -1)
                objCadPart.ViewZoomtofit2()
            Catch ex As Exception
            End Try

            ReDim varMatrix(objPartCI.Sweep.intSketches - 1, 2)

            '....Create a plane based on 3 selected points to draw the sketch on the plane.
            For intCurrentSketch As Int16 = 0 To objPartCI.Sweep.intSketches - 1
                objSketchCI = objPartCI.Sweep.SketchesCI(intCurrentSketch)
                objPl2 = CreatePlaneBy3Points(objCadPart,
                        objSketchCI.dblPlanePoints, "bPlane" & (intCurrentSketch + 1).ToString, mUnits)


                objFeatureSketch = DrawSketch(objCadPart,
                    objSketchCI.Entities, PartFeaturesALL.PlanesCI.ciPlane_Unknown, objPl2, Nothing,
                    objSketchCI.SketchName, Nothing, mUnits, 0, False)

                colFeat.Add(objFeatureSketch)


                ' Each sketch is closed before the next iteration creates its plane.
                Call DeactivateSketch(objCadPart)

                'keep the first plane point of each sketch for the guide curve
                varMatrix(intCurrentSketch, 0) = objSketchCI.dblPlanePoints(0, 0)
                varMatrix(intCurrentSketch, 1) = objSketchCI.dblPlanePoints(0, 1)
                varMatrix(intCurrentSketch, 2) = objSketchCI.dblPlanePoints(0, 2)

            Next


            ' The guide curve runs through the stored first points; when it cannot be made, the
            ' name stays empty and the loft is inserted without one.
            blnGuideCurve = CreateGuideCurve(objCadPart, varMatrix, mUnits, "GuideCurve")

            varGuideCurveName = ""
            If blnGuideCurve = True Then
                varGuideCurveName = "GuideCurve"
            End If


            strLoftFromCurveAtSpline = InsertLoft(objCadPart, colFeat, objPartCI.Sweep.Name, True, varGuideCurveName)

            ' The caller's collection is emptied and left holding only the loft, the single
            ' feature to pattern.
            colObjectsToPattern.Clear()
            colObjectsToPattern.Add(strLoftFromCurveAtSpline)

        End If

    End Sub


    Private Sub SetToHiddenEdgeRendering()


    End Sub

    ''' <summary>
    ''' Entries 0–8 hold the rotation, 9–11 the translation and 12 the scale (1). Only
    ''' sngShaftAngleRAD enters the rotation: at π/2, entries 3 and 8 become about 0 and entries 5
    ''' and 6 become -1.
    ''' </summary>
    Function AddBevelToAssembly(myCad As Object, myAssy As Object, strName As String, strText As String, X As Double, Y As Double, Z As Double, sngRotationRAD As Single, sngShaftAngleRAD As Single, chrAxis As Char) As Object
        ' Returns the first inserted component, or Nothing after a message when insertion throws.
        ' Entries 0 to 2 are fixed at 0, 1, 0; at a shaft angle of 0, entry 3 is -1, entries 5 and
        ' 6 are 0 and entry 8 is 1. X, Y and Z are copied unchanged into the translation, and
        ' entries 13 to 15 stay 0.
        Dim add1 As Object = myAssy
        Dim strComponentNames(0) As String
        Dim dblTransform(15) As Double
        Dim addcomp As Object


        strComponentNames(0) = strName
        'X,Y,Z, 3 columns rotation matrix, translation vector
        dblTransform(0) = 0
        dblTransform(1) = 1
        dblTransform(2) = 0
        dblTransform(3) = -Math.Cos(sngShaftAngleRAD)
        dblTransform(4) = 0
        dblTransform(5) = -Math.Sin(sngShaftAngleRAD)
        dblTransform(6) = -Math.Sin(sngShaftAngleRAD)
        dblTransform(7) = 0
        dblTransform(8) = Math.Cos(sngShaftAngleRAD)
        ' Specifie le placement du Component
        ' X,Y,Z
        dblTransform(9) = X
        dblTransform(10) = Y
        dblTransform(11) = Z
        dblTransform(12) = 1
        Try
            addcomp = add1.AddComponents(strComponentNames, dblTransform)
            AddBevelToAssembly = addcomp(0)
            Exit Function

        Catch exception1 As Exception

            MessageBox.Show("Could Not open " & strComponentNames(0).ToString, "GearTrax", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        End Try

        AddBevelToAssembly = Nothing
    End Function

    Function AddComponentToAssembly(myCad As Object, myAssembly As SldWorks.AssemblyDoc, strName As String, strText As String, X As Double, Y As Double, Z As Double, sngRotationRAD As Single, chrAxis As Char) As Object
        Dim strComponentNames(0) As String
        Dim dblTransform(15) As Double
        Dim addcomp As Object

        ' A True result from objAssemblyGearTeq for strText skips the insertion and returns
        ' Nothing.
        If objAssemblyGearTeq(strText) = True Then Return Nothing


        strComponentNames(0) = strName
        'X,Y,Z, 3 columns rotation matrix, translation vector
        dblTransform(0) = Math.Cos(-sngRotationRAD)
        dblTransform(1) = -Math.Sin(-sngRotationRAD)
        dblTransform(2) = 0
        dblTransform(3) = Math.Sin(-sngRotationRAD)
        dblTransform(4) = Math.Cos(-sngRotationRAD)
        dblTransform(5) = 0
        dblTransform(6) = 0
        dblTransform(7) = 0
        dblTransform(8) = 1
        ' Specifie le placement du Component

        ' X,Y,Z

        Select Case chrAxis
            Case "X"c

            Case "Y"c

            Case "Z"c

        End Select

        ' Entries 9 to 11 take X, Y and Z unchanged, entry 12 is the scale 1, and entries 13 to 15
        ' stay 0.
        dblTransform(9) = X
        dblTransform(10) = Y
        dblTransform(11) = Z
        dblTransform(12) = 1
        Try

            ' One component is inserted per call and its object is returned; an exception produces
            ' a desktop-level message and a Nothing result.
            addcomp = myAssembly.AddComponents(strComponentNames, dblTransform)
            AddComponentToAssembly = addcomp(0)
            Exit Function

        Catch exception1 As Exception

            MessageBox.Show("Could Not open " & strComponentNames(0).ToString, "GearTrax", MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1,
                            MessageBoxOptions.DefaultDesktopOnly)
        End Try

        AddComponentToAssembly = Nothing
    End Function
End Module
