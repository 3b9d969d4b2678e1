' Holds the program's shared state: Short codes for each gear family, UI flags and control
' objects, one default part with its assembly and position objects per family, and paired
' undo/redo collections. SaveOptionsGTX writes the objOptions object to the options file as SOAP
' XML unless frmGearTrax says options are being loaded. CreateAssemblies gives these parts their
' starting values: it links each position to its part by name, sets mates, colours, bores and
' tooth counts, registers every part in colGears, swaps in default annotations from frmGearTrax,
' and then zooms the main form. The field initializers must have created the part objects before
' CreateAssemblies runs.
Option Strict Off
Option Explicit On
Imports GearTrax.CSWApi
Partial Module DefaultGTX

    Public blnBevelMounting As Boolean
    Public dblRackLineOfActionLength As Double
    ''' <summary>
    ''' Consecutive codes 0 through 9, one per gear family plus options. They follow the same order
    ''' as the undo/redo collection pairs at the end of the module.
    ''' </summary>
    Public Const iSpur As Short = 0
    Public Const iBevel As Short = 1
    Public Const iSprocket As Short = 2
    Public Const iGearBelt As Short = 3
    Public Const iBeltPulley As Short = 4
    Public Const iWormGear As Short = 5
    Public Const iSplines As Short = 6
    Public Const iCycloidal As Short = 7
    Public Const iElliptical As Short = 8
    Public Const iOptions As Short = 9
    ''' <summary>
    ''' These flags start False and are not changed anywhere in this module.
    ''' </summary>
    Public mnuPROShowMinimumToothThicknessChecked As Boolean = False
    Public chkPinionSplineJoined_Checked As Boolean = False
    Public chkGearSplineJoined_Checked As Boolean = False
    ''' <summary>
    ''' Each of these objects is created once, when the module is first used, and all callers share
    ''' it.
    ''' </summary>
    Public lngEnglishDefault As New LanguageGTX
    Public chkTetherGraphicsForm As New CheckBoxKC
    Public chkConstrainInvoluteSketch As New CheckBoxKC
    Public txtToothSafeLoadp As New TextBoxKC
    Public txtToothSafeLoadg As New TextBoxKC
    Public txtToothThicknessPSIActualp As New TextBoxKC
    Public txtToothThicknessPSIActualg As New TextBoxKC
    Public txtSafeHPp As New TextBoxKC
    Public txtSafeHPg As New TextBoxKC
    ''' <summary>
    ''' PROMode starts off. Both tab indices start at 0, which equals iSpur.
    ''' </summary>
    Public PROMode As Boolean = False
    Public tabGearTraxSelectedIndex As Short = 0
    Public tabGearTraxLastSelectedIndex As Short = 0
    Public blnOpeningFile As Boolean = False
    ''' <summary>
    ''' Returns without writing while options are being loaded. Otherwise it serializes the whole
    ''' objOptions graph into one file in the options folder.
    ''' </summary>
    Sub SaveOptionsGTX()

        ' Skipping the save here stops values that a load is applying from being written back over
        ' the file being read.
        If frmGearTrax.m_blnLoadingOptions Then Exit Sub

        ' The full path is the options directory plus a backslash plus the file name that Form1
        ' reports.
        Dim pthOptions As String = Path_Options() & "\" & Form1.OptionsFileName()
        ' The formatter has no surrogate selector, and its streaming context is marked File. Every
        ' type reachable from objOptions must be serializable, or Serialize throws.
        Dim formatter As New System.Runtime.Serialization.Formatters.Soap.SoapFormatter(Nothing, New System.Runtime.Serialization.StreamingContext(System.Runtime.Serialization.StreamingContextStates.File))
        Try
            ' FileMode.Create replaces an existing file or creates a new one. Using closes the
            ' stream even when Serialize throws.
            Using stream As New System.IO.FileStream(pthOptions, System.IO.FileMode.Create)
                formatter.Serialize(stream, objOptions)
            End Using
        Catch exc As Exception
            ' Any failure, such as a missing folder, denied access or a type that cannot be
            ' serialized, shows only its message. Nothing is rethrown, so callers carry on.
            MessageBox.Show(exc.Message, "GearTrax")
        End Try
    End Sub
    Public objSpurAssy As New AssemblyGTX
    ''' <summary>
    ''' The quoted strings passed to each constructor are the names that other objects use to refer
    ''' to them, as with strMate below.
    ''' </summary>
    Public objAPSpurGear1 As New AssyPosition("apSpurGear1")
    Public objAPSpurGear2 As New AssyPosition("apSpurGear2")
    Public objAPSpurGear3 As New AssyPosition("apSpurGear3")
    Public objAPSpurGear4 As New AssyPosition("apSpurGear4")
    Public objAPPlanetCarrier As New AssyPosition("apPlanetCarrier")
    Public objSpurGear1 As New Spur("SpurGear1")
    Public objSpurGear2 As New Spur("SpurGear2")
    Public objSpurGear3 As New Spur("SpurGear3")
    Public objSpurGear4 As New Spur("SpurGear4")
    Public objPlanetCarrier As New PlanetCarrier("Planet_Carrier")
    ''' <summary>
    ''' Module field initializers run in declaration order, so objSpurGear1 already exists here.
    ''' Moving this line above objSpurGear1 would leave objActiveSpur Nothing.
    ''' </summary>
    Public objActiveSpur As Spur = objSpurGear1

    ''' <summary>
    ''' Builds the default contents of every gear family's assembly from the module-level objects.
    ''' Each family follows the same pattern: a position names its part, the first position has no
    ''' mate, and later positions mate to an earlier one by strName. Parts and positions are added
    ''' to the assembly, then a colour and a unit-dependent bore are set.
    ''' </summary>
    Public Sub CreateAssemblies()
        ' These locals hold the default annotations fetched at the end of the method.
        Dim annSpur As AnnotationSpur
        Dim annBevel As AnnotationBevel
        Dim annSprocket As AnnotationSprocket
        Dim annGearBelt As AnnotationGearBelt
        Dim annBeltPulley As AnnotationBeltPulley
        Dim annWorm As AnnotationWorm
        Dim annSplineEXT As AnnotationSplineExternal
        Dim annSplineINT As AnnotationSplineInternal
        Dim annElliptical As AnnotationElliptical
        Dim annCycloidal As AnnotationCycloidal

        ' Position 1 anchors the pair with no mate. Position 2 mates to it as a gear, through
        ' strMate set to position 1's name.
        objAPSpurGear1.strComponentName = objSpurGear1.strName
        objAPSpurGear1.Mate_Type = MateType.None
        objAPSpurGear2.strComponentName = objSpurGear2.strName
        objAPSpurGear2.Mate_Type = MateType.Gear
        ' The defaults pair 18 teeth with 28 teeth, so gear 2 turns 18/28 ≈ 0.64 times per turn of
        ' gear 1.
        objSpurGear2.intNumberOfTeeth = 28
        objSpurGear1.intNumberOfTeeth = 18
        objAPSpurGear2.strMate = objAPSpurGear1.strName
        objSpurAssy.colAssyPositions.Add(objAPSpurGear1)
        objSpurAssy.colAssyPositions.Add(objAPSpurGear2)
        objSpurAssy.colAssyComponents.Add(objSpurGear1)
        objSpurAssy.colAssyComponents.Add(objSpurGear2)
        objSpurGear1.Part_Color = Color.DarkBlue
        objSpurGear2.Part_Color = Color.DarkRed
        ' Gears 3 and 4 only get colours here. They are not added to the spur assembly or to
        ' colGears.
        objSpurGear3.Part_Color = Color.DarkCyan
        objSpurGear4.Part_Color = Color.DarkViolet
        ' Only gear 2 is given a helix hand here.
        objSpurGear2.Helix_Direction = HelixDirection.Left_Hand
        ' The branch tests gear 1's Units and applies the result to both gears. In inches only the
        ' bore changes, to 0.5. In the other case module 2, face width 20 and bore 10 are set for
        ' both.
        If objSpurGear1.Units = GearTrax.ciUnits.Inches Then
            objSpurGear1.dblBore(objSpurGear1) = 0.5
            objSpurGear2.dblBore(objSpurGear2) = 0.5
        Else
            objSpurGear1.dblModule = 2
            objSpurGear2.dblModule = 2
            objSpurGear1.dblFaceWidth = 20
            objSpurGear2.dblFaceWidth = 20
            objSpurGear1.dblBore(objSpurGear1) = 10
            objSpurGear2.dblBore(objSpurGear2) = 10
        End If
        objSpurAssy.strFullAssyName = "SpurAssembly01"

        ' colGears ends up with 12 parts: two spurs, a sprocket, a gear belt, a pulley, a worm
        ' set, two bevels, two splines, a cycloidal set and an elliptical gear.
        colGears.Add(objSpurGear1)
        colGears.Add(objSpurGear2)

        ' The spur assembly is the one assigned to objAssemblyGearTeq.
        objAssemblyGearTeq = objSpurAssy

        ' Sprocket, gear belt and pulley are single-part assemblies. Each has one unmated
        ' position, and each part's own Units picks a bore of 0.5 or 10.
        objAPSprocket01.strComponentName = objSprocket01.strName
        objAPSprocket01.Mate_Type = MateType.None
        objSprocketAssy.colAssyPositions.Add(objAPSprocket01)
        objSprocketAssy.colAssyComponents.Add(objSprocket01)
        objSprocket01.Part_Color = Color.DarkBlue
        If objSprocket01.Units = GearTrax.ciUnits.Inches Then
            objSprocket01.dblBore(objSprocket01) = 0.5
        Else
            objSprocket01.dblBore(objSprocket01) = 10
        End If
        objSprocketAssy.strFullAssyName = "Sprocket01"

        colGears.Add(objSprocket01)


        objAPGearBelt01.strComponentName = objGearBelt01.strName
        objAPGearBelt01.Mate_Type = MateType.None
        objGearBeltAssy.colAssyPositions.Add(objAPGearBelt01)
        objGearBeltAssy.colAssyComponents.Add(objGearBelt01)
        objGearBelt01.Part_Color = Color.DarkBlue
        If objGearBelt01.Units = GearTrax.ciUnits.Inches Then
            objGearBelt01.dblBore(objGearBelt01) = 0.5
        Else
            objGearBelt01.dblBore(objGearBelt01) = 10
        End If
        objGearBeltAssy.strFullAssyName = "GearBelt01"

        colGears.Add(objGearBelt01)

        objAPPulley01.strComponentName = objPulley01.strName
        objAPPulley01.Mate_Type = MateType.None
        objPulleyAssy.colAssyPositions.Add(objAPPulley01)
        objPulleyAssy.colAssyComponents.Add(objPulley01)
        objPulley01.Part_Color = Color.DarkBlue
        If objPulley01.Units = GearTrax.ciUnits.Inches Then
            objPulley01.dblBore(objPulley01) = 0.5
        Else
            objPulley01.dblBore(objPulley01) = 10
        End If
        objPulleyAssy.strFullAssyName = "Pulley01"

        colGears.Add(objPulley01)

        objAPWorm01.strComponentName = objWorm01.strName
        objAPWorm01.Mate_Type = MateType.None
        objWormAssy.colAssyPositions.Add(objAPWorm01)
        objWormAssy.colAssyComponents.Add(objWorm01)
        ' A 60-tooth wheel driven by a 2-thread worm gives a 60 / 2 = 30:1 reduction.
        objWorm01.intNumberOfTeeth = 60
        objWorm01.intThreads = 2
        objWorm01.Wheel_Cut_Method = WormGearSet.CutMethod.Cavity
        objWorm01.dblAdvancedTweek = _
            1.4
        objWorm01.Part_Color = Color.DarkBlue
        If objWorm01.Units = GearTrax.ciUnits.Inches Then
            objWorm01.dblBore(objWorm01) = 0.5
        Else
            objWorm01.dblBore(objWorm01) = 10
        End If
        objWormAssy.strFullAssyName = "WormGearAssembly01"

        colGears.Add(objWorm01)

        ' The bevel pair mirrors the spur pair, with the second position gear-mated to the first.
        objAPBevel01.strComponentName = objBevel01.strName
        objAPBevel01.Mate_Type = MateType.None
        objAPBevel02.strComponentName = objBevel02.strName
        objAPBevel02.Mate_Type = MateType.Gear
        objAPBevel02.strMate = objAPBevel01.strName
        objBevelAssy.colAssyPositions.Add(objAPBevel01)
        objBevelAssy.colAssyPositions.Add(objAPBevel02)
        objBevelAssy.colAssyComponents.Add(objBevel01)
        objBevelAssy.colAssyComponents.Add(objBevel02)
        objBevel01.Part_Color = Color.DarkBlue
        objBevel02.Part_Color = Color.DarkRed
        If objBevel01.Units = GearTrax.ciUnits.Inches Then
            objBevel01.dblBore(objBevel01) = 0.5
            objBevel02.dblBore(objBevel02) = 0.5
        Else
            objBevel01.dblBore(objBevel01) = 10
            objBevel02.dblBore(objBevel02) = 10
        End If
        ' The web width does not depend on the units branch. It is scaled by the gear's Inch
        ' value.
        objBevel02.dblWeb = 0.25 * objBevel02.Inch
        objBevelAssy.strFullAssyName = "BevelAssembly01"
        ' The two bevels get opposite spiral hands, right on gear 1 and left on gear 2, as a
        ' meshing spiral pair needs.
        objBevel01.Spiral_Direction = Bevel.SpiralDirection.Right_Hand
        objBevel02.Spiral_Direction = Bevel.SpiralDirection.Left_hand
        colGears.Add(objBevel01)
        colGears.Add(objBevel02)


        objAPSplineEXT.strComponentName = objSplineEXT.strName
        objAPSplineEXT.Mate_Type = MateType.None
        objAPSplineINT.strComponentName = objSplineINT.strName
        ' The internal spline mates to the external one as a shaft, not as a gear.
        objAPSplineINT.Mate_Type = MateType.Shaft
        objAPSplineINT.strMate = objAPSplineEXT.strName
        objSplineAssy.colAssyPositions.Add(objAPSplineEXT)
        objSplineAssy.colAssyPositions.Add(objAPSplineINT)
        objSplineAssy.colAssyComponents.Add(objSplineEXT)
        objSplineAssy.colAssyComponents.Add(objSplineINT)
        objSplineEXT.Part_Color = Color.DarkBlue
        objSplineINT.Part_Color = Color.DarkRed
        ' Spline sizes come from Inch multiples rather than a units branch: face widths of 3 and
        ' 1, and a blank diameter of 1.5. No bore is set for either spline.
        objSplineEXT.dblFaceWidth = 3 * objSplineEXT.Inch
        objSplineINT.dblFaceWidth = 1 * objSplineINT.Inch
        objSplineINT.dblBlankDiameter = 1.5 * objSplineINT.Inch
        objSplineAssy.strFullAssyName = "SplineAssembly01"


        colGears.Add(objSplineEXT)
        colGears.Add(objSplineINT)


        objAPCycloidal.strComponentName = objCycloidalSet.strName
        objAPCycloidal.Mate_Type = MateType.None
        objCycloidalAssy.colAssyPositions.Add(objAPCycloidal)
        objCycloidalAssy.colAssyComponents.Add(objCycloidalSet)
        objCycloidalAssy.strFullAssyName = "Cycloidal01"

        ' The cycloidal set is registered in colGears before its lobe point count and colour are
        ' assigned.
        colGears.Add(objCycloidalSet)
        objCycloidalSet.intPointsPerLobes = 40
        objCycloidalSet.Part_Color = Color.DarkBlue

        ' Both elliptical positions name the same part, objEllipticalGear, and the second is
        ' gear-mated to the first. Only one component is added to the assembly.
        objAPElliptical1.strComponentName = objEllipticalGear.strName
        objAPElliptical1.Mate_Type = MateType.None
        objEllipticalAssy.colAssyPositions.Add(objAPElliptical1)
        objAPElliptical2.strComponentName = objEllipticalGear.strName
        objAPElliptical2.Mate_Type = MateType.Gear
        objAPElliptical2.strMate = objAPElliptical1.strName
        objEllipticalAssy.colAssyPositions.Add(objAPElliptical2)
        objEllipticalGear.Part_Color = Color.DarkBlue
        objEllipticalAssy.colAssyComponents.Add(objEllipticalGear)
        objEllipticalAssy.strFullAssyName = "Elliptical01"

        colGears.Add(objEllipticalGear)

        ' GetDefaultAnnotation receives each part's current annotation. When it returns Nothing
        ' the existing annotation stays. For the spur and bevel pairs, the one value found for one
        ' gear is given to both gears.
        annSpur = frmGearTrax.GetDefaultAnnotation(objSpurGear2.Annotation)
        If Not annSpur Is Nothing Then
            objSpurGear2.Annotation = annSpur
            objSpurGear1.Annotation = annSpur
        End If
        annBevel = frmGearTrax.GetDefaultAnnotation(objBevel01.Annotation)
        If Not annBevel Is Nothing Then
            objBevel01.Annotation = annBevel
            objBevel02.Annotation = annBevel
        End If
        annSprocket = frmGearTrax.GetDefaultAnnotation(objSprocket01.Annotation)
        If Not annSprocket Is Nothing Then objSprocket01.Annotation = annSprocket
        annGearBelt = frmGearTrax.GetDefaultAnnotation(objGearBelt01.Annotation)
        If Not annGearBelt Is Nothing Then objGearBelt01.Annotation = annGearBelt
        annBeltPulley = frmGearTrax.GetDefaultAnnotation(objPulley01.Annotation)
        If Not annBeltPulley Is Nothing Then objPulley01.Annotation = annBeltPulley
        annWorm = frmGearTrax.GetDefaultAnnotation(objWorm01.Annotation)
        If Not annWorm Is Nothing Then objWorm01.Annotation = annWorm
        annSplineEXT = frmGearTrax.GetDefaultAnnotation(objSplineEXT.Annotation)
        If Not annSplineEXT Is Nothing Then objSplineEXT.Annotation = annSplineEXT
        annSplineINT = frmGearTrax.GetDefaultAnnotation(objSplineINT.Annotation)
        If Not annSplineINT Is Nothing Then objSplineINT.Annotation = annSplineINT
        annElliptical = frmGearTrax.GetDefaultAnnotation(objEllipticalGear.Annotation)
        If Not annElliptical Is Nothing Then objEllipticalGear.Annotation = annElliptical
        annCycloidal = frmGearTrax.GetDefaultAnnotation(objCycloidalSet.Annotation)
        If Not annCycloidal Is Nothing Then objCycloidalSet.Annotation = annCycloidal
        ' Zooming runs last, after every assembly and annotation is in place.
        objGearTeq.subZoomToFit()

    End Sub
    Public objAPBevel01 As New AssyPosition("apBevel01")
    Public objAPBevel02 As New AssyPosition("apBevel02")
    Public objBevel01 As New Bevel("Bevel01")
    Public objBevel02 As New Bevel("Bevel02")
    Public objBevelAssy As New AssemblyGTX
    Public objAPSprocket01 As New AssyPosition("apSprocket01")
    Public objSprocket01 As New Sprocket("Sprocket01")
    Public objSprocketAssy As New AssemblyGTX
    Public objAPGearBelt01 As New AssyPosition("apGearBelt01")
    Public objGearBelt01 As New GearBelt("GearBelt01")
    Public objGearBeltAssy As New AssemblyGTX
    Public objAPPulley01 As New AssyPosition("apPulley01")
    Public objPulley01 As New BeltPulley("Pulley01")
    Public objPulleyAssy As New AssemblyGTX
    Public objAPWorm01 As New AssyPosition("apWorm01")
    Public objWorm01 As New WormGearSet("Worm01")
    ''' <summary>
    ''' The helical worm position and part are declared here but are not added to any assembly in
    ''' CreateAssemblies.
    ''' </summary>
    Public objAPWormHelical As New AssyPosition("apWormHelical")
    Public objWormHelical As New Spur("Helical01")
    Public objWormAssy As New AssemblyGTX
    Public objAPSplineEXT As New AssyPosition("apSplineEXT")
    Public objAPSplineINT As New AssyPosition("apSplineINT")
    Public objSplineEXT As New SplineExternal("SplineEXT")
    Public objSplineINT As New SplineInternal("SplineINT")
    Public objSplineAssy As New AssemblyGTX
    Public objAPCycloidal As New AssyPosition("apCycloidal")
    Public objCycloidalSet As New CycloidalSet("Cycloidal01")
    Public objCycloidalAssy As New AssemblyGTX
    Public objAPElliptical1 As New AssyPosition("apElliptical1")
    Public objAPElliptical2 As New AssyPosition("apElliptical2")
    Public objEllipticalGear As New Elliptical("Elliptical01")
    Public objEllipticalAssy As New AssemblyGTX
    ''' <summary>
    ''' The main form instance is created at module initialization. CreateAssemblies ends by zooming
    ''' it.
    ''' </summary>
    Public objGearTeq As New frmGearTrax

    ''' <summary>
    ''' One undo and one redo collection for each gear family and for options, in the same order as
    ''' the iSpur to iOptions codes. Microsoft.VisualBasic.Collection indexes from 1.
    ''' </summary>
    Public colUndoSpur As New Microsoft.VisualBasic.Collection
    Public colRedoSpur As New Microsoft.VisualBasic.Collection
    Public colUndoBevel As New Microsoft.VisualBasic.Collection
    Public colRedoBevel As New Microsoft.VisualBasic.Collection
    Public colUndoSprockets As New Microsoft.VisualBasic.Collection
    Public colRedoSprockets As New Microsoft.VisualBasic.Collection
    Public colUndoGearBelt As New Microsoft.VisualBasic.Collection
    Public colRedoGearBelt As New Microsoft.VisualBasic.Collection
    Public colUndoBeltPulleys As New Microsoft.VisualBasic.Collection
    Public colRedoBeltPulleys As New Microsoft.VisualBasic.Collection
    Public colUndoWGS As New Microsoft.VisualBasic.Collection
    Public colRedoWGS As New Microsoft.VisualBasic.Collection
    Public colUndoSplines As New Microsoft.VisualBasic.Collection
    Public colRedoSplines As New Microsoft.VisualBasic.Collection
    Public colUndoCycloidal As New Microsoft.VisualBasic.Collection
    Public colRedoCycloidal As New Microsoft.VisualBasic.Collection
    Public colUndoElliptical As New Microsoft.VisualBasic.Collection
    Public colRedoElliptical As New Microsoft.VisualBasic.Collection
    Public colUndoOptions As New Microsoft.VisualBasic.Collection
    Public colRedoOptions As New Microsoft.VisualBasic.Collection

End Module
