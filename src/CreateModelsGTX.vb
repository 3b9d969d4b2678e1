Imports System.IO
Module CreateModelsGTX
    ''' <summary>
    ''' Reset to 0 at the start of every CreateAll run.
    ''' </summary>
    Private myBevelAngleSE As Double

    Public blnCreateModelsAndAssembly As Boolean
    Public blnCreateAllModels As Boolean = False
    Public blnCreateActiveModel As Boolean
    ''' <summary>
    ''' Target folder for ModifyCarrierPlate. When it is empty, the carrier plate goes into the spur
    ''' component's own folder instead. CreateAll sets it to the assembly folder before the plate is
    ''' made, and that value stays in place after CreateAll returns.
    ''' </summary>
    Public m_strCadFileLocation As String = "C:\TEMP"

    ''' <summary>
    ''' When True, CreateAll first looks for a SOLIDWORKS "~$" lock file for every gear in colGears.
    ''' It stops before building anything if any of those lock files is found.
    ''' </summary>
    Public blnCreateAll As Boolean
    ''' <summary>
    ''' Copies the carrier plate template for the current planet count into the target folder, opens
    ''' the copy, drives its sketch and extrude dimensions from the planet carrier, and saves it.
    ''' The return value is the opened document, or Nothing if the lock file exists, the template is
    ''' missing or the open fails. The ByRef strSimpleName hands the plate's name back to the
    ''' caller, which builds the plate's file name and mate names from it. The myPath argument is
    ''' replaced inside the function, so the caller's value has no effect.
    ''' </summary>
    Public Function ModifyCarrierPlate(ByVal objCad As Object, ByVal objCadAssy As Object, ByVal myPath As String, ByVal objC As Spur, ByVal objPC As PlanetCarrier, ByVal myAP As AssyPosition, ByVal mUnits As Double, ByRef strSimpleName As String) As Object
        ' The template file name comes from the planet count. For example, 4 planets selects
        ' "CarrierPlate04.SLDPRT". After the cap below, 10 planets selects
        ' "CarrierPlate010.SLDPRT".
        Dim intPlanetsDefault As Integer = objAssemblyGearTeq.intPlanets

        Dim strRoot As String = "", strTemp As String = ""

        Dim myModelGTX As Object = Nothing
        Dim i2 As Short
        ' Planet 1's actual center distance becomes the plate's PlanetRadius dimension. All
        ' planets are therefore placed on that one radius.
        Dim PD1 As Double = objAssemblyGearTeq.apPlanet_1.dblCenterDistanceActual
        ' Counts above 10 are capped, so 12 planets use the 10-planet template and only Angle1 to
        ' Angle9 are set. There is no lower cap: a count of 0 or 1 leaves the angle loop below
        ' without any iterations.
        If intPlanetsDefault > 10 Then intPlanetsDefault = 10
        ' Picks the target folder and makes sure it ends in a backslash. For example, "C:\TEMP"
        ' becomes "C:\TEMP\". The component's strPath is used only when the module location is
        ' empty.
        If m_strCadFileLocation = "" Then
            If Right(objC.strPath, 1) <> "\" Then
                myPath = objC.strPath & "\"
            Else
                myPath = objC.strPath
            End If
            strTemp = objAssemblyGearTeq.strAssyPath
        Else
            If Right(m_strCadFileLocation, 1) <> "\" Then
                myPath = m_strCadFileLocation & "\"
            Else
                myPath = m_strCadFileLocation
            End If
            strTemp = m_strCadFileLocation
        End If

        Dim myModelGTX2 As SldWorks.ModelDoc
        Dim swApp As SldWorks.SldWorks = DirectCast(objCad, SldWorks.SldWorks)
        ' Of these option values, only NOT_SILENT is passed on, as the options argument of
        ' OpenDoc6 for older SOLIDWORKS revisions.
        Dim NOT_SILENT As Short = 1
        Dim OPEN_AS_READONLY As Short = 2
        Dim OPEN_AS_NOREFS As Short = 0
        ' Templates are looked up in the "Documents\SolidWorks files" folder under the
        ' application's startup path.
        strRoot = Application.StartupPath & "\Documents\SolidWorks files\CarrierPlate0" & intPlanetsDefault.ToString & ".SLDPRT"
        Dim errors As Long
        Dim warnings As Long
        Dim myFileExt As String = ""
        Dim myFileExt2 As String = ""
        i2 = 0
        ' The plate is named after the carrier component. The "~$" name beside it is the lock file
        ' SOLIDWORKS keeps while a document is open.
        strSimpleName = objPC.strNameFromFullPathName
        myFileExt = myPath & strSimpleName & ".SLDPRT"
        myFileExt2 = myPath & "~$" & strSimpleName & ".SLDPRT"
        ' A lock file for the plate makes the function return Nothing before any file is copied or
        ' opened. CreateAll then inserts no carrier plate.
        If File.Exists(myFileExt2) Then
            MessageBox.Show("The carrier plate is current being used by SOLIDWORKS or the '~$' file has not been removed. " & myFileExt2, "GearTrax", MessageBoxButtons.OK)
            ModifyCarrierPlate = Nothing
            Exit Function
        End If

        ' The template is copied only when no plate file exists yet. An existing plate is reopened
        ' and has its driven dimensions overwritten instead of being replaced. A missing template
        ' returns Nothing after the message.
        If File.Exists(strRoot) Then
            If Not File.Exists(myFileExt) Then
                File.Copy(strRoot, myFileExt)
            End If
        Else
            MessageBox.Show("GearTrax could not locate the carrier plate template file. " & strRoot, "GearTrax", MessageBoxButtons.OK)
            ModifyCarrierPlate = Nothing
            Exit Function
        End If
        ' Waits between copying the file and opening it. The open below needs the copied file to
        ' be in place.
        Call Pause(500)

        ' Revisions above 15 open the part through a DocumentSpecification and OpenDoc7, set up as
        ' an editable, silent part open. Older revisions use OpenDoc6 with the same file path.
        If CadRoutines.swRevisionNumber(objCad) > 15 Then
            Dim swDocSpecification As SldWorks.DocumentSpecification
            swDocSpecification = swApp.GetOpenDocSpec(myFileExt)
            Dim strFileName As String = swDocSpecification.FileName
            swDocSpecification.DocumentType = SwConst.swDocumentTypes_e.swDocPART
            swDocSpecification.ViewOnly = False
            swDocSpecification.Silent = True
            myModelGTX2 = swApp.OpenDoc7(swDocSpecification)
        Else
            myModelGTX2 = swApp.OpenDoc6(myFileExt, SwConst.swDocumentTypes_e.swDocPART, NOT_SILENT, "", errors, warnings)
        End If

        If myModelGTX2 Is Nothing = False Then
            ' SystemValue takes SOLIDWORKS system units. Each length is first divided by the
            ' carrier's Inch value and then multiplied by mUnits. For example, with Inch 1 and
            ' mUnits 0.0254, a radius of 2 is stored as 0.0508.
            myModelGTX2.Parameter("PlanetRadius@Sketch1").SystemValue = PD1 / objPC.Inch * mUnits
            myModelGTX2.Parameter("BlankDiameter@Sketch1").SystemValue = objPC.dblCarrierOD / objPC.Inch * mUnits
            myModelGTX2.Parameter("D1@Extrude1").SystemValue = objPC.dblCarrierThickness / objPC.Inch * mUnits
            Dim tempAngle As Double = 0

            ' Sets the angle between each pair of neighbouring planets. Angle1 is position 1 minus
            ' position 0, and so on up to the last planet. dblPlanetPosition must therefore hold
            ' entries 0 to intPlanetsDefault-1, and the template must contain a parameter for
            ' every AngleN written here.
            For i2 = 1 To intPlanetsDefault - 1
                tempAngle = objAssemblyGearTeq.dblPlanetPosition(i2) - objAssemblyGearTeq.dblPlanetPosition(i2 - 1)
                ' Degrees are converted to radians. For example, 4 planets at 0, 90, 180 and 270
                ' degrees give Angle1, Angle2 and Angle3 each 90 degrees, which is written as
                ' 1.5708.
                myModelGTX2.Parameter("Angle" & i2.ToString & "@Sketch1").SystemValue = tempAngle * (Math.PI / 180)
            Next i2

            ' The plate is saved in place under its copied name. AddCarrierPlate in CreateAll
            ' later inserts the plate from that same folder and name.
            If myModelGTX2 Is Nothing = False Then
                myModelGTX2.SaveSilent()
            End If

        End If
        ' A failed open falls through to here and returns Nothing, the same as the early exits.
        myModelGTX = myModelGTX2
        ModifyCarrierPlate = myModelGTX

    End Function

    ''' <summary>
    ''' Creates tooth-cut sketch entities for the active component through CreateToothEntitiesOnly,
    ''' then shows one message chosen by the returned code. A spur gear with a shrinkage rate can be
    ''' run with temporarily scaled tooth data. A crowned spur is run once per sketch. Any other
    ''' component is run once with sketch index 0.
    ''' </summary>
    Public Sub CreateToothOnly(ByVal objAP As AssyPosition)
        Dim myResult As Short
        Dim intResult As System.Windows.Forms.DialogResult
        ' This registration gate appears at the start of every public entry point in this module.
        ' It disables the main form's functions and returns without doing any work.
        If frmRegistration.OK_to_Run = False Then
            frmGearTrax.EnableGearTrax(False)
            Exit Sub
        End If
        Dim objC As Object = objAP.objComponent
        If (TypeOf (objC) Is Spur) Then
            Dim objSpur As Spur = DirectCast(objC, Spur)
            ' The shrinkage question is asked only for a spur with a positive rate. A rate of 0 or
            ' less goes straight to the crowning check.
            If objSpur.sngShrinkageRate > 0 Then
                intResult = MessageBox.Show("The shrinkage rate is greater than 0." & vbCrLf & "Should the tooth cut be created with consideration of the shrinkage rate?", "GearTrax", MessageBoxButtons.YesNo)
                If intResult = DialogResult.Yes Then
                    MessageBox.Show("GearTrax does not adjust the major diameter of the CAD model.  You will need to be adjusted manually.", "GearTrax", MessageBoxButtons.OK)
                    ' The original values are saved first so that the spur object, which other
                    ' code still reads, can be restored exactly after the call.
                    Dim dblDiPDefault As Double = objSpur.dblDiametralPitch
                    Dim dblPAngDefault As Double = objSpur.dblPressureAngle
                    Dim dblDefaultDIA As Double = objSpur.dblMajorDiameter
                    Dim dblAddDefault As Double = objSpur.dblAddendum
                    Dim intGT As Spur.Standards = objSpur.Gear_Standard
                    Dim tempName As String = objSpur.strName
                    ' The rate is appended with four decimals. For example, "Gear1" with a rate of
                    ' 0.015 becomes "Gear1-0.0150". The assembly position's component name is
                    ' changed to match, and both names are set back after the call.
                    objSpur.strName = tempName & "-" & Format(objSpur.sngShrinkageRate, "0.0000")
                    objAP.strComponentName = objSpur.strName
                    ' The gear standard is switched to Free_Form for the duration of the call and
                    ' restored to intGT afterwards.
                    objSpur.Gear_Standard = Spur.Standards.Free_Form
                    ' Pressure angle becomes acos(cos(angle) * (1 + rate)). For example, 20
                    ' degrees with a rate of 0.01 gives acos(0.93969 * 1.01) = acos(0.94909),
                    ' about 18.36 degrees. The result is a real angle only while cos(angle) * (1 +
                    ' rate) stays at or below 1.
                    objSpur.dblPressureAngle = ArcCos(Math.Cos(objSpur.dblPressureAngle * (Math.PI / 180)) * (1 + objSpur.sngShrinkageRate)) / (Math.PI / 180)
                    ' Diametral pitch shrinks by the rate. For example, 10 with a rate of 0.01
                    ' becomes 9.9.
                    objSpur.dblDiametralPitch = dblDiPDefault * (1 - objSpur.sngShrinkageRate)
                    ' Major diameter grows by the rate. For example, 2.2 with a rate of 0.01
                    ' becomes 2.222.
                    objSpur.dblMajorDiameter = dblDefaultDIA * (1 + objSpur.sngShrinkageRate)
                    ' Addendum grows by the original major diameter times the rate. For example,
                    ' 0.1 + 2.2 * 0.01 = 0.122. objSpur.dblAddendum still holds its original value
                    ' at this point, so this matches dblAddDefault.
                    objSpur.dblAddendum = objSpur.dblAddendum + dblDefaultDIA * objSpur.sngShrinkageRate
                    ' The tooth entities are created from the modified values. Lines that follow
                    ' then put back the standard, pitch, pressure angle, diameter, addendum and
                    ' names in the order they were saved.
                    myResult = CreateToothEntitiesOnly(objAP, 0, "", False, True)
                    objSpur.Gear_Standard = intGT
                    objSpur.dblDiametralPitch = dblDiPDefault
                    objSpur.dblPressureAngle = dblPAngDefault
                    objSpur.dblMajorDiameter = dblDefaultDIA
                    objSpur.dblAddendum = dblAddDefault
                    objSpur.strName = tempName
                    objAP.strComponentName = objSpur.strName
                Else
                    myResult = CreateToothEntitiesOnly(objAP, 0, "", False, True)
                End If
            Else
                ' An uncrowned spur is one call with sketch index 0. Crowned and partially crowned
                ' spurs get one call per sketch, numbered from 1 to intNumOfSketches.
                If objSpur.Crowning_Type = Spur.Crowning.None Then
                    myResult = CreateToothEntitiesOnly(objAP, 0, "", False, True)
                Else
                    'Must be partially crowned or crowned
                    For i As Short = 1 To objSpur.intNumOfSketches
                        ' Only the last sketch's result reaches the message below. If
                        ' intNumOfSketches is 0, the loop does not run, myResult stays 0 and the
                        ' success message is shown.
                        myResult = CreateToothEntitiesOnly(objAP, i, "", True, True)
                    Next i
                End If
            End If
        Else
            ' Non-spur components are still passed through. The call's own return code, such as 3,
            ' decides the message.
            myResult = CreateToothEntitiesOnly(objAP, 0, "", False, True)
        End If

        ' Codes 0 and 10 report success, codes 1 to 5 and 11 to 12 report specific failures, 91
        ' shows nothing, and any other value shows the generic error.
        Select Case myResult
            Case 0 : MessageBox.Show("The tooth cut entities were created.", "GearTrax", MessageBoxButtons.OK)
            Case 1 : MessageBox.Show("The CAD document must have an active sketch to create the tooth cut entities.", "GearTrax", MessageBoxButtons.OK)
            Case 2 : MessageBox.Show("The active CAD document is not a part document.", "GearTrax", MessageBoxButtons.OK)
            Case 3 : MessageBox.Show("The active GearTrax component is not a spur gear.", "GearTrax", MessageBoxButtons.OK)
            Case 4 : MessageBox.Show("The CAD document has a configuration with the GearTeq component name.  Delete the configuration or rename the component.", "GearTrax", MessageBoxButtons.OK)
            Case 5 : MessageBox.Show("The CAD program is not running.", "GearTrax", MessageBoxButtons.OK)
            Case 10 : MessageBox.Show("The tooth cut and pattern were created.", "GearTrax", MessageBoxButtons.OK)
            Case 11 : MessageBox.Show("The circular pattern could not be created.", "GearTrax", MessageBoxButtons.OK)
            Case 12 : MessageBox.Show("The helix failed to create.", "GearTrax", MessageBoxButtons.OK)
            Case 91
            Case Else : MessageBox.Show("An unknown error occured creating the tooth sketch.", "GearTrax", MessageBoxButtons.OK)
        End Select
    End Sub

    ''' <summary>
    ''' Builds the part file or files for one component and returns True, or returns False at the
    ''' first part that fails. The part-kind code passed to CreatePartInCad depends on the component
    ''' type: 1 and 2 for a worm set's wheel and worm, 10 then 11 for an ACME set, 12 to 15 for
    ''' cycloidal options, and 0 for any other component. Only the last case passes strName; every
    ''' other call passes an empty name.
    ''' </summary>
    Public Function CreateActiveComponent(ByVal objC As Object, ByVal myAP As AssyPosition, ByVal strName As String) As Boolean
        If frmRegistration.OK_to_Run = False Then
            frmGearTrax.EnableGearTrax(False)
            Return False
        End If

        ' The flag is raised before any part is built. It is lowered again on every return below.
        frmGearTrax.blnCreatingModel = True
        If TypeOf (objC) Is WormGearSet Then
            'Part 1 is the wheel for worm gear set
            Dim objGear As WormGearSet = DirectCast(objC, WormGearSet)
            ' The wheel is built when the option is either Both setting or Wheel_only. The worm
            ' block below uses Both or Worm_only, so Both builds the wheel first and then the
            ' worm.
            If objGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_only Or objGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_and_assembly Or objGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Wheel_only Then
                ' Cavity-cut wheels go through CreateAdvanceWormGearRev1 in the Path_Options
                ' folder instead of CreatePartInCad. If the wheel's lock file exists, only a
                ' notice is shown, and the build goes ahead after OK is clicked.
                If objGear.Wheel_Cut_Method = WormGearSet.CutMethod.Cavity Then
                    Dim strFN As String = Path_Options() & "\~$WormWheel" & strPartExtension
                    If System.IO.File.Exists(strFN) Then
                        MessageBox.Show("The WormWheel part file is open in SOLIDWORKS.  Please close then click OK.", "GearTrax", MessageBoxButtons.OK)
                    End If
                    ' The last argument is False for single enveloping and True for every other
                    ' enveloping system.
                    If objGear.Enveloping_System = WormGearSet.Enveloping.Single_Enveloping Then
                        CreateAdvanceWormGearRev1(objC, myAP, "", Path_Options, False)
                    Else
                        CreateAdvanceWormGearRev1(objC, myAP, "", Path_Options, True)
                    End If
                Else
                    If CreatePartInCad(objC, myAP, "", 1) = False Then
                        frmGearTrax.blnCreatingModel = False
                        Return False
                    End If
                End If
            End If
            If objGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_and_assembly Or objGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_only Or objGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Worm_only Then
                If CreatePartInCad(objC, myAP, "", 2) = False Then
                    frmGearTrax.blnCreatingModel = False
                    Return False
                End If
            End If
        ElseIf TypeOf (objC) Is ACMEScrewThreadSet Then
            ' Code 10 is built first, then code 11. CreateAll pairs these same codes with the
            ' "_nut" and "_screw" file names. A failure of either one names the component in a
            ' message and returns False.
            If CreatePartInCad(objC, myAP, "", 10) = False Then
                MessageBox.Show(objC.strName & " was not created or saved in CAD.", "GearTrax", MessageBoxButtons.OK)
                frmGearTrax.blnCreatingModel = False
                Return False
            End If
            If CreatePartInCad(objC, myAP, "", 11) = False Then
                MessageBox.Show(objC.strName & " was not created or saved in CAD.", "GearTrax", MessageBoxButtons.OK)
                frmGearTrax.blnCreatingModel = False
                Return False
            End If

        ElseIf TypeOf (objC) Is CycloidalSet Then
            Dim objCycloidalGear As CycloidalSet = DirectCast(objC, CycloidalSet)
            ' Models_and_Assembly builds codes 12 and 13. Each single-model option builds one
            ' code: 12 for Lobe_Model, 13 for Pin_Model, 14 for Lobe_Model_Internal and 15 for
            ' Lobe_Model_External. Because the option holds one value, at most one of these blocks
            ' runs.
            If objCycloidalGear.Create_Lobes_and_or_Pins = CycloidalCreation.Models_and_Assembly Then
                If CreatePartInCad(objC, myAP, "", 12) = False Then
                    MessageBox.Show(objC.strName & " was not created or saved in CAD.", "GearTrax", MessageBoxButtons.OK)
                    frmGearTrax.blnCreatingModel = False
                    Return False
                End If
                If CreatePartInCad(objC, myAP, "", 13) = False Then
                    MessageBox.Show(objC.strName & " was not created or saved in CAD.", "GearTrax", MessageBoxButtons.OK)
                    frmGearTrax.blnCreatingModel = False
                    Return False
                End If
            End If
            If objCycloidalGear.Create_Lobes_and_or_Pins = CycloidalCreation.Lobe_Model Then
                If CreatePartInCad(objC, myAP, "", 12) = False Then
                    MessageBox.Show(objC.strName & " was not created or saved in CAD.", "GearTrax", MessageBoxButtons.OK)
                    frmGearTrax.blnCreatingModel = False
                    Return False
                End If
            End If
            If objCycloidalGear.Create_Lobes_and_or_Pins = CycloidalCreation.Pin_Model Then
                If CreatePartInCad(objC, myAP, "", 13) = False Then
                    MessageBox.Show(objC.strName & " was not created or saved in CAD.", "GearTrax", MessageBoxButtons.OK)
                    frmGearTrax.blnCreatingModel = False
                    Return False
                End If
            End If
            If objCycloidalGear.Create_Lobes_and_or_Pins = CycloidalCreation.Lobe_Model_Internal Then
                If CreatePartInCad(objC, myAP, "", 14) = False Then
                    MessageBox.Show(objC.strName & " was not created or saved in CAD.", "GearTrax", MessageBoxButtons.OK)
                    frmGearTrax.blnCreatingModel = False
                    Return False
                End If
            End If
            If objCycloidalGear.Create_Lobes_and_or_Pins = CycloidalCreation.Lobe_Model_External Then
                If CreatePartInCad(objC, myAP, "", 15) = False Then
                    MessageBox.Show(objC.strName & " was not created or saved in CAD.", "GearTrax", MessageBoxButtons.OK)
                    frmGearTrax.blnCreatingModel = False
                    Return False
                End If
            End If
        Else
            ' Every type not tested above, such as spur, bevel or spline, is built as a single
            ' part of kind 0 under the given name.
            If CreatePartInCad(objC, myAP, strName, 0) = False Then
                frmGearTrax.blnCreatingModel = False
                Return False
            End If
        End If

        ' Reached only when every requested part was built.
        frmGearTrax.blnCreatingModel = False
        Return True
    End Function


    ''' <summary>
    ''' Builds every part in the assembly folder, then assembles and mates them in four phases.
    ''' First, each distinct component at a None, Gear, Shaft or Belt_or_Chain position is built.
    ''' Second, the part files that now exist are opened. Third, the carrier plate is made, a new
    ''' assembly is started and saved, and every position is inserted. Fourth, mates are added per
    ''' position, and the assembly is rebuilt and saved. Insertion and mates select components by
    ''' strings of the form name-instance@strAssyName.
    ''' </summary>
    Public Sub CreateAll(ByVal strPath As String, ByVal strAssyName As String)
        myBevelAngleSE = 0

        If frmRegistration.OK_to_Run = False Then
            frmGearTrax.EnableGearTrax(False)
            Exit Sub
        End If

        ' An empty path, or a folder that does not exist, falls back to the user's Documents
        ' folder.
        If strPath = "" Then
            strPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Else
            If Formulas.DetermineIfDirectoryExists(strPath) = False Then
                strPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            End If
        End If
        Dim strPath1 As String
        ' strPath1 is the folder with exactly one trailing backslash and is used to build every
        ' file name. For example, "D:\Gears" becomes "D:\Gears\".
        If Right(strPath, 1) = "\" Then
            strPath1 = strPath
        Else
            strPath1 = strPath & "\"
        End If

        Dim objC3 As AssyPosition
        Dim objCarrier As AssyPosition
        Dim objSun As AssyPosition
        Dim objRing As AssyPosition
        Dim objSpurSun As Spur
        Dim objSpurRing As Spur
        Dim objSpurPlanet As Spur
        Dim objSpurPlanet2 As Spur
        Dim lngWarnings As Long
        Dim i1 As Integer

        Dim strPartName As String = ""
        Dim strTemp As String = ""
        Dim strSimpleName As String = ""
        Dim mUnits As Double = 1
        Dim strSimpleName2 As String = ""
        Dim objC As Object = Nothing
        'Declare swApp as a SldWorks object
        Dim swApp As SldWorks.SldWorks = DirectCast(CadRoutines.GetCAD, SldWorks.SldWorks)

        Dim str(100) As String
        ' RecalculateALL runs before any part is built so that the models use current component
        ' values.
        frmGearTrax.blnCreatingModel = True
        Call RecalculateALL()
        Dim blnExist As Boolean = False
        Dim colExisting As New Collection
        ' The lock-file check covers colGears rather than the assembly positions. It collects
        ' every open file into one list before reporting, so the user sees all conflicts at once.
        If blnCreateAll = True Then
            Dim blnLockFileExists As Boolean = False
            Dim strFile As String = ""
            For Each objC In colGears
                blnLockFileExists = Formulas.DetermineIfFileExists(strPath1 & "~$" + objC.strName & strPartExtension)
                If blnLockFileExists = True Then
                    strFile = strFile + (strPath1 & objC.strName & strPartExtension & vbCrLf)
                End If
            Next objC
            If strFile <> "" Then
                MessageBox.Show("The following CAD files are open:" & vbCrLf & strFile & vbCrLf & "Close the files and try again.", "GearTrax", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                frmGearTrax.blnCreatingModel = False
                Exit Sub
            End If
        End If
        Dim blnFirstPlanet As Boolean = True
        ' With no positions there is nothing to build. The run ends with the flag lowered.
        If objAssemblyGearTeq.colAssyPositions.Count = 0 Then
            frmGearTrax.blnCreatingModel = False
            Exit Sub
        End If
        ' Positions are indexed from 1. The compensation angle of the first and second positions
        ' is cleared before the parts are built. Insertion and mates read sngMateCompensateAngle
        ' later.
        objC3 = DirectCast(objAssemblyGearTeq.colAssyPositions(1), AssyPosition)
        objC3.sngMateCompensateAngle = 0
        If objAssemblyGearTeq.colAssyPositions.Count > 1 Then
            objC3 = DirectCast(objAssemblyGearTeq.colAssyPositions(2), AssyPosition)
            objC3.sngMateCompensateAngle = 0
        End If
        Dim myModelGTX As Object
        ' Phase 1. A component that appears at several positions is built only once, using the
        ' first position where it is met, because colExisting records names already seen.
        For Each apS As AssyPosition In objAssemblyGearTeq.colAssyPositions
            'go through colAssyPositions
            objC = apS.objComponent
            blnExist = False
            For Each strName2 As String In colExisting
                If strName2 = objC.strname Then
                    blnExist = True
                    Exit For
                End If
            Next strName2
            ' The name is recorded before the mate type is checked. A component first met at a
            ' position whose type is outside the list below is therefore never built, even if it
            ' appears again later at a listed type.
            If blnExist = False Then
                colExisting.Add(objC.strname)

                ' Carrier components are not built here. Their part comes from ModifyCarrierPlate
                ' after the open phase.
                If TypeOf (objC) Is PlanetCarrier Then
                    'Go to next item in collection
                Else
                    'Look at position type see if it is none, gear, shaft or belt
                    Dim gotoSaveAs As Boolean = False

                    Select Case apS.Mate_Type
                        Case MateType.None, MateType.Gear, MateType.Shaft, MateType.Belt_or_Chain
                            frmGearTrax.blnCreatingModel = True
                            If TypeOf (objC) Is WormGearSet Then
                                Dim objGear As WormGearSet = DirectCast(objC, WormGearSet)
                                If objGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_and_assembly Or objGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_only Or objGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Wheel_only Then
                                    ' The file names built here, such as name_wheel, name_worm,
                                    ' name_nut, name_screw, nameLobes, namePins, nameINT, nameEXT
                                    ' or the plain name, must match the names used in the open and
                                    ' insert phases, because those phases find parts only by path.
                                    strTemp = strPath1 & objC.strName & "_wheel" & strPartExtension
                                    If objGear.Wheel_Cut_Method = WormGearSet.CutMethod.Cavity Then
                                        If objGear.Enveloping_System = WormGearSet.Enveloping.Single_Enveloping Then
                                            ' The cavity path gets the wheel's name and the folder
                                            ' separately, not the full path that strTemp holds.
                                            Call CreateAdvanceWormGearRev1(objC, apS, objC.strName & "_wheel", strPath1, False)
                                        Else
                                            Call CreateAdvanceWormGearRev1(objC, apS, objC.strName & "_wheel", strPath1, True)
                                        End If
                                    Else
                                        ' A failed part stops the entire run right away. Later
                                        ' components are not built, and the open, insert and mate
                                        ' phases do not run.
                                        If CreatePartInCad(objC, apS, strTemp, 1) = False Then
                                            MessageBox.Show(objC.strName & "_wheel" & strPartExtension & " was not created and/or saved in CAD.", "GearTrax", MessageBoxButtons.OK)
                                            frmGearTrax.blnCreatingModel = False
                                            Exit Sub
                                        End If
                                    End If
                                End If
                                If objGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_and_assembly Or objGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_only Or objGear.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Worm_only Then
                                    strTemp = strPath1 & objC.strName & "_worm" & strPartExtension
                                    If CreatePartInCad(objC, apS, strTemp, 2) = False Then
                                        MessageBox.Show(objC.strName & "_worm" & strPartExtension & " was not created and/or saved in CAD.", "GearTrax", MessageBoxButtons.OK)
                                        frmGearTrax.blnCreatingModel = False
                                        Exit Sub
                                    End If
                                End If
                            ElseIf TypeOf (objC) Is ACMEScrewThreadSet Then
                                'Create the nut first
                                strTemp = strPath1 & objC.strName & "_nut" & strPartExtension
                                If CreatePartInCad(objC, apS, strTemp, 10) = False Then
                                    MessageBox.Show(objC.strName & "_nut" & strPartExtension & " was not created and/or saved in CAD.", "GearTrax", MessageBoxButtons.OK)
                                    frmGearTrax.blnCreatingModel = False
                                    Exit Sub
                                End If
                                'Create the screw
                                strTemp = strPath1 & objC.strName & "_screw" & strPartExtension
                                If CreatePartInCad(objC, apS, strTemp, 11) = False Then
                                    MessageBox.Show(objC.strName & "_screw" & strPartExtension & " was not created and/or saved in CAD.", "GearTrax", MessageBoxButtons.OK)
                                    frmGearTrax.blnCreatingModel = False
                                    Exit Sub
                                End If
                            ElseIf TypeOf (objC) Is CycloidalSet Then
                                ' The set type is read from DefaultGTX.objCycloidalSet, not from
                                ' the component at this position. Cycloidal_Pins builds Lobes with
                                ' code 12 and Pins with code 13. Dual_Cycloidal builds INT with
                                ' code 14 and EXT with code 15. Any other type builds nothing
                                ' here.
                                If DefaultGTX.objCycloidalSet.Type_of_Set = CycloidalSet.TypeOfSet.Cycloidal_Pins Then
                                    strTemp = strPath1 & objC.strName & "Lobes" & strPartExtension
                                    If CreatePartInCad(objC, apS, strTemp, 12) = False Then
                                        MessageBox.Show(objC.strName & " was not created or saved in CAD.", "GearTrax", MessageBoxButtons.OK)
                                        frmGearTrax.blnCreatingModel = False
                                        Exit Sub
                                    End If
                                    strTemp = strPath1 & objC.strName & "Pins" & strPartExtension
                                    If CreatePartInCad(objC, apS, strTemp, 13) = False Then
                                        MessageBox.Show(objC.strName & " was not created or saved in CAD.", "GearTrax", MessageBoxButtons.OK)
                                        frmGearTrax.blnCreatingModel = False
                                        Exit Sub
                                    End If
                                ElseIf DefaultGTX.objCycloidalSet.Type_of_Set = CycloidalSet.TypeOfSet.Dual_Cycloidal Then
                                    strTemp = strPath1 & objC.strName & "INT" & strPartExtension
                                    If CreatePartInCad(objC, apS, strTemp, 14) = False Then
                                        MessageBox.Show(objC.strName & " was not created or saved in CAD.", "GearTrax", MessageBoxButtons.OK)
                                        frmGearTrax.blnCreatingModel = False
                                        Exit Sub
                                    End If
                                    strTemp = strPath1 & objC.strName & "EXT" & strPartExtension
                                    If CreatePartInCad(objC, apS, strTemp, 15) = False Then
                                        MessageBox.Show(objC.strName & " was not created or saved in CAD.", "GearTrax", MessageBoxButtons.OK)
                                        frmGearTrax.blnCreatingModel = False
                                        Exit Sub
                                    End If

                                End If
                            Else
                                ' Plain components are recalculated again just before each build.
                                ' The path passed is the component name plus strPartExtension in
                                ' the assembly folder.
                                strTemp = strPath1 & objC.strName & strPartExtension
                                frmGearTrax.blnCreatingModel = True
                                Call RecalculateALL()
                                If CreatePartInCad(objC, apS, strTemp, 0) = False Then
                                    MessageBox.Show(objC.strname & " was not created and/or saved in CAD.", "GearTrax", MessageBoxButtons.OK)
                                    frmGearTrax.blnCreatingModel = False
                                    Exit Sub
                                End If
                            End If
                            ' The flag is lowered after each position that builds parts. The next
                            ' such position raises it again.
                            frmGearTrax.blnCreatingModel = False
                    End Select
                End If
            End If
        Next apS

        myModelGTX = Nothing
        ' The open, insert and mate phases run only if the original folder still exists. Otherwise
        ' the parts from phase 1 stay on disk and the message at the end is shown.
        If DetermineIfDirectoryExists(strPath) = True Then
            ' Phase 2. This loop goes over colAssyComponents rather than positions, so each
            ' component's files are opened once. A file is opened only if it exists. The error and
            ' warning values returned by OpenDoc6 are not examined.
            For Each objC In objAssemblyGearTeq.colAssyComponents
                If TypeOf (objC) Is PlanetCarrier Then
                Else
                    Dim lngErrors As Long = 0
                    ' SOLIDWORKS is looked up again if the reference taken at the start of the run
                    ' is Nothing.
                    If swApp Is Nothing Then
                        swApp = DirectCast(CadRoutines.GetCAD, SldWorks.SldWorks)
                    End If
                    If TypeOf (objC) Is WormGearSet Then
                        strTemp = strPath1 & objC.strName & "_wheel" & strPartExtension
                        If DetermineIfFileExists(strTemp) Then
                            swApp.OpenDoc6(strTemp, 1, 0, objC.strName, lngErrors, lngWarnings)
                        End If
                        strTemp = strPath1 & objC.strName & "_worm" & strPartExtension
                        If DetermineIfFileExists(strTemp) Then
                            swApp.OpenDoc6(strTemp, 1, 0, objC.strName, lngErrors, lngWarnings)
                        End If
                    ElseIf TypeOf (objC) Is ACMEScrewThreadSet Then
                        strTemp = strPath1 & objC.strName & "_nut" & strPartExtension
                        If DetermineIfFileExists(strTemp) Then
                            swApp.OpenDoc6(strTemp, 1, 0, objC.strName, lngErrors, lngWarnings)
                        End If
                        strTemp = strPath1 & objC.strName & "_screw" & strPartExtension
                        If DetermineIfFileExists(strTemp) Then
                            swApp.OpenDoc6(strTemp, 1, 0, objC.strName, lngErrors, lngWarnings)
                        End If
                    ElseIf TypeOf (objC) Is CycloidalSet Then
                        ' Here too the cycloidal file names follow DefaultGTX's set type. Every
                        ' type other than Cycloidal_Pins opens the INT and EXT files.
                        If DefaultGTX.objCycloidalSet.Type_of_Set = CycloidalSet.TypeOfSet.Cycloidal_Pins Then
                            strTemp = strPath1 & objC.strName & "Pins" & strPartExtension
                            If DetermineIfFileExists(strTemp) Then
                                swApp.OpenDoc6(strTemp, 1, 0, objC.strName, lngErrors, lngWarnings)
                            End If
                            strTemp = strPath1 & objC.strName & "Lobes" & strPartExtension
                            If DetermineIfFileExists(strTemp) Then
                                swApp.OpenDoc6(strTemp, 1, 0, objC.strName, lngErrors, lngWarnings)
                            End If
                        Else
                            strTemp = strPath1 & objC.strName & "INT" & strPartExtension
                            If DetermineIfFileExists(strTemp) Then
                                swApp.OpenDoc6(strTemp, 1, 0, objC.strName, lngErrors, lngWarnings)
                            End If
                            strTemp = strPath1 & objC.strName & "EXT" & strPartExtension
                            If DetermineIfFileExists(strTemp) Then
                                swApp.OpenDoc6(strTemp, 1, 0, objC.strName, lngErrors, lngWarnings)
                            End If
                        End If
                    Else
                        'Make sure you only open the part once
                        strTemp = strPath1 & objC.strName & strPartExtension
                        Dim blnOK As Boolean = Formulas.DetermineIfFileExists(strTemp)
                        If blnOK Then
                            myModelGTX = swApp.OpenDoc6(strPath1 & objC.strName & strPartExtension, 1, 0, objC.strName, lngErrors, lngWarnings)
                        End If
                    End If
                End If
            Next objC
            ' cModelDoc2 first holds the carrier plate document from ModifyCarrierPlate. It is
            ' then replaced by AddCarrierPlate's result, and that value is passed to the carrier
            ' mate in phase 4. sngCarrierAngle stays 0 for every planet-to-carrier mate.
            Dim cModelDoc2 As Object = Nothing
            Dim sngCarrierAngle As Single = 0
            Dim add As Object = Nothing
            Dim i2 As Short = 0
            Dim strCarrierFN As String = ""
            ' A carrier plate is made from its template in the assembly's folder, before the
            ' assembly starts so that the assembly stays the active document. strCarrierFN takes
            ' the plate's name, which the insert and the carrier mates below use.
            If Not objAssemblyGearTeq.apPlanet_Carrier Is Nothing Then
                ' Pointing m_strCadFileLocation at the assembly folder makes ModifyCarrierPlate
                ' copy the plate there. The scaling comes from objC, which at this point is the
                ' last component visited by the open loop.
                m_strCadFileLocation = strPath1
                cModelDoc2 = ModifyCarrierPlate(swApp, objCadAssy, strPath1, objAssemblyGearTeq.apPlanet_1.objComponent, objAssemblyGearTeq.apPlanet_Carrier.objComponent, objAssemblyGearTeq.apPlanet_Carrier, CadRoutines.GetCadScaling(objC), strCarrierFN)
            End If
            'Now create the assembly
            objCadAssy = CadRoutines.StartNewAssembly(swApp, objC.LengthUnits.ToString())
            ' The new assembly takes its length units from that same last component. If no
            ' assembly can be started, the run ends with the flag lowered.
            If objCadAssy Is Nothing Then
                MsgBox("GearTrax was not able to start the assembly.", MsgBoxStyle.Information)
                frmGearTrax.blnCreatingModel = False
                Exit Sub
            End If
            ' The assembly is saved under strAssyName before anything is inserted. Every selection
            ' string below ends in "@" plus strAssyName. A failed save is ignored.
            Try
                CadRoutines.SaveCadAssembly(objCadAssy, strPath1 & strAssyName)
            Catch ex1 As Exception
            End Try
            Dim lngCount As Long = 0
            Dim objConfig As Object = Nothing
            ' One scale factor, taken from the last opened component, converts every position's
            ' coordinates and offsets below.
            mUnits = CadRoutines.GetCadScaling(objC)
            ' The plate is inserted only if ModifyCarrierPlate returned a document and a carrier
            ' position exists. The path is rebuilt from strCarrierFN, so it names the same file
            ' the plate was saved to.
            If cModelDoc2 Is Nothing = False Then
                Dim apC As AssyPosition = objAssemblyGearTeq.apPlanet_Carrier
                Dim objPC3 As PlanetCarrier = Nothing
                If Not apC Is Nothing Then objPC3 = DirectCast(apC.objComponent, PlanetCarrier)
                If Not objPC3 Is Nothing Then
                    cModelDoc2 = CadRoutines.AddCarrierPlate(swApp, objCadAssy, apC, objPC3, 0, mUnits, strPath1 & strCarrierFN & strPartExtension)
                End If
            End If

            'Add all the parts to the assembly
            For Each apS As AssyPosition In objAssemblyGearTeq.colAssyPositions
                ' Phase 3. Unlike phase 1, there is no de-duplication here, so a component that
                ' appears at several positions is inserted once per position. This creates
                ' instances -1, -2 and so on, which the mates below refer to.
                objC = apS.objComponent
                If TypeOf (objC) Is WormGearSet Then
                    strTemp = strPath1 & objC.strName & "_wheel" & strPartExtension
                    Dim objW As WormGearSet = DirectCast(objC, WormGearSet)
                    If objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_and_assembly Or objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_only Or objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Wheel_only Then
                        ' Worm, ACME, cycloidal and elliptical parts are placed at (X, -Y, -Z).
                        ' Bevel, spline and other parts are placed at (X, Y, Z). For example,
                        ' position (1, 2, 3) with mUnits 0.0254 places a wheel at (0.0254,
                        ' -0.0508, -0.0762). The worm below is placed with angle 0, not the
                        ' compensation angle.
                        add = CadRoutines.AddComponentToAssembly(swApp, objCadAssy, strTemp, "Default", apS.dblX * mUnits, -apS.dblY * mUnits, -apS.dblZ * mUnits, apS.sngMateCompensateAngle, "Z"c)
                        If add Is Nothing Then MessageBox.Show(strTemp & "  add is nothing")
                        ' Instance -1 is unfixed so that its mates alone decide where it sits.
                        ' SOLIDWORKS fixes the first component placed in an assembly.
                        Call CadRoutines.UnfixPartCad(objCadAssy, objC.strName & "_wheel-1@" & strAssyName)
                    End If
                    strTemp = strPath1 & objC.strName & "_worm" & strPartExtension
                    If objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_and_assembly Or objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_only Or objW.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Worm_only Then
                        add = CadRoutines.AddComponentToAssembly(swApp, objCadAssy, strTemp, "Default", apS.dblX * mUnits, -apS.dblY * mUnits, -apS.dblZ * mUnits, 0, "Z"c)
                        If add Is Nothing Then MessageBox.Show(strTemp & "  add is nothing")
                        Call CadRoutines.UnfixPartCad(objCadAssy, objC.strName & "_worm-1@" & strAssyName)
                    End If
                ElseIf TypeOf (objC) Is ACMEScrewThreadSet Then
                    strTemp = strPath1 & objC.strName & "_nut" & strPartExtension
                    add = CadRoutines.AddComponentToAssembly(swApp, objCadAssy, strTemp, "Default", apS.dblX * mUnits, -apS.dblY * mUnits, -apS.dblZ * mUnits, apS.sngMateCompensateAngle, "Z"c)
                    If add Is Nothing Then MessageBox.Show(strTemp & "  add is nothing")
                    Call CadRoutines.UnfixPartCad(objCadAssy, objC.strName & "_nut-1@" & strAssyName)
                    strTemp = strPath1 & objC.strName & "_screw" & strPartExtension
                    ' The screw is turned a quarter turn, pi/2 radians, beyond the nut's angle.
                    ' The Lobes and EXT parts below get the same extra pi/2 relative to their
                    ' partner.
                    add = CadRoutines.AddComponentToAssembly(swApp, objCadAssy, strTemp, "Default", apS.dblX * mUnits, -apS.dblY * mUnits, -apS.dblZ * mUnits, apS.sngMateCompensateAngle + Math.PI / 2, "Z"c)
                    If add Is Nothing Then MessageBox.Show(strTemp & "  add is nothing")
                    CadRoutines.UnfixPartCad(objCadAssy, objC.strName & "_screw-1@" & strAssyName)
                ElseIf TypeOf (objC) Is CycloidalSet Then
                    If DefaultGTX.objCycloidalSet.Type_of_Set = CycloidalSet.TypeOfSet.Cycloidal_Pins Then
                        strTemp = strPath1 & objC.strName & "Pins" & strPartExtension
                        add = CadRoutines.AddComponentToAssembly(swApp, objCadAssy, strTemp, "Default", apS.dblX * mUnits, -apS.dblY * mUnits, -apS.dblZ * mUnits, apS.sngMateCompensateAngle, "Z"c)
                        If add Is Nothing Then MessageBox.Show(strTemp & "  add is nothing")
                        strTemp = strPath1 & objC.strName & "Lobes" & strPartExtension
                        add = CadRoutines.AddComponentToAssembly(swApp, objCadAssy, strTemp, "Default", apS.dblX * mUnits, -apS.dblY * mUnits, -apS.dblZ * mUnits, apS.sngMateCompensateAngle + Math.PI / 2, "Z"c)
                        If add Is Nothing Then MessageBox.Show(strTemp & "  add is nothing")
                        ' One cycloidal part, Pins or INT, stays fixed as the ground of the pair,
                        ' and the other is unfixed to move against it.
                        CadRoutines.FixPartCad(objCadAssy, objC.strName & "Pins-1@" & strAssyName)
                        CadRoutines.UnfixPartCad(objCadAssy, objC.strName & "Lobes-1@" & strAssyName)
                    ElseIf DefaultGTX.objCycloidalSet.Type_of_Set = CycloidalSet.TypeOfSet.Dual_Cycloidal Then
                        strTemp = strPath1 & objC.strName & "INT" & strPartExtension
                        add = CadRoutines.AddComponentToAssembly(swApp, objCadAssy, strTemp, "Default", apS.dblX * mUnits, -apS.dblY * mUnits, -apS.dblZ * mUnits, apS.sngMateCompensateAngle, "Z"c)
                        If add Is Nothing Then MessageBox.Show(strTemp & "  add is nothing")
                        strTemp = strPath1 & objC.strName & "EXT" & strPartExtension
                        add = CadRoutines.AddComponentToAssembly(swApp, objCadAssy, strTemp, "Default", apS.dblX * mUnits, -apS.dblY * mUnits, -apS.dblZ * mUnits, apS.sngMateCompensateAngle + Math.PI / 2, "Z"c)
                        If add Is Nothing Then MessageBox.Show(strTemp & "  add is nothing")
                        CadRoutines.FixPartCad(objCadAssy, objC.strName & "INT-1@" & strAssyName)
                        CadRoutines.UnfixPartCad(objCadAssy, objC.strName & "EXT-1@" & strAssyName)
                    End If
                ElseIf TypeOf (objC) Is Elliptical Then
                    strTemp = strPath1 & objC.strName & strPartExtension
                    add = CadRoutines.AddComponentToAssembly(swApp, objCadAssy, strTemp, "Default", apS.dblX * mUnits, -apS.dblY * mUnits, -apS.dblZ * mUnits, apS.sngMateCompensateAngle, "Z"c)
                    If add Is Nothing Then MessageBox.Show(strTemp & "  add is nothing")
                    Call CadRoutines.UnfixPartCad(objCadAssy, objC.strName & "-1@" & strAssyName)
                ElseIf TypeOf (objC) Is PlanetCarrier Then
                Else
                    ' dblPlatePAngle stays 0, so the compensation angle is used unchanged for
                    ' these components.
                    Dim dblPlatePAngle As Double = 0
                    If TypeOf (objC) Is Spur Then
                        Dim tempspur As Spur = DirectCast(objC, Spur)

                    End If
                    ' Bevel parts are inserted through AddBevelToAssembly, with the shaft angle
                    ' converted to radians. For example, 90 degrees becomes 1.5708. Internal
                    ' splines use the same call unless their position is a Bore mate, in which
                    ' case no part is inserted.
                    If TypeOf (objC) Is Bevel Then
                        add = CadRoutines.AddBevelToAssembly(swApp, objCadAssy, strPath1 & objC.strName & strPartExtension, objC.strName, apS.dblX * mUnits, apS.dblY * mUnits, apS.dblZ * mUnits, apS.sngMateCompensateAngle, apS.dblBevelShaftAngle * (Math.PI / 180), "Z"c)
                    ElseIf TypeOf (objC) Is SplineInternal Then
                        Dim objSpl As SplineInternal = DirectCast(objC, SplineInternal)
                        If apS.Mate_Type <> MateType.Bore Then
                            add = CadRoutines.AddBevelToAssembly(swApp, objCadAssy, strPath1 & objC.strName & strPartExtension, objC.strName, apS.dblX * mUnits, apS.dblY * mUnits, apS.dblZ * mUnits, apS.sngMateCompensateAngle, apS.dblBevelShaftAngle * (Math.PI / 180), "Z"c)
                        End If
                    Else
                        Try
                            ' The part is inserted only when the default indexer on
                            ' objAssemblyGearTeq returns False for this name. Any exception from
                            ' the lookup or the insert is ignored.
                            If objAssemblyGearTeq(objC.strName) = False Then
                                add = CadRoutines.AddComponentToAssembly(swApp, objCadAssy, strPath1 & objC.strName & strPartExtension, objC.strName, apS.dblX * mUnits, apS.dblY * mUnits, apS.dblZ * mUnits, apS.sngMateCompensateAngle + dblPlatePAngle, "Z"c)
                            End If
                        Catch
                        End Try
                    End If
                    'Add the component to the assembly
                    If add Is Nothing Then
                        ' The message is shown only when add is Nothing and the indexer lookup
                        ' returns False for the name.
                        If objAssemblyGearTeq(objC.strName) = False Then
                            MessageBox.Show(strPath1 & objC.strName & strPartExtension & "  add is nothing")
                        End If
                    End If
                    ' Instance -1 is unfixed for every position in this branch, whatever its own
                    ' instance number.
                    CadRoutines.UnfixPartCad(objCadAssy, objC.strName & "-1@" & strAssyName)


                End If
            Next apS
            'now add mates
            objSun = objAssemblyGearTeq.apSun
            ' The sun, ring, planet and carrier references are gathered once for the planet-set
            ' cases below. Those cases read them without checking for Nothing, so the matching
            ' positions must be set whenever any position belongs to the planet set.
            If Not objSun Is Nothing Then objSpurSun = DirectCast(objSun.objComponent, Spur)
            objRing = objAssemblyGearTeq.apRing
            objSpurRing = Nothing
            If Not objRing Is Nothing Then objSpurRing = DirectCast(objRing.objComponent, Spur)

            Dim objP1 As AssyPosition = objAssemblyGearTeq.apPlanet_1
            If Not objP1 Is Nothing Then objSpurPlanet = DirectCast(objP1.objComponent, Spur)
            Dim objP2 As AssyPosition = objAssemblyGearTeq.apPlanet_2
            If Not objP2 Is Nothing Then objSpurPlanet2 = DirectCast(objP2.objComponent, Spur)

            objCarrier = objAssemblyGearTeq.apPlanet_Carrier

            ' Phase 4. Positions in the planet set take their mates from GearType. All other
            ' positions take them from intMateType and the parent position.
            For Each objC3 In objAssemblyGearTeq.colAssyPositions
                If objC3.blnBelongsToPlanetSet = True Then
                    ' Instance suffixes take the form "-N@". For example, the third planet becomes
                    ' "-3@" followed by the assembly name. Each case below rebuilds strTemp before
                    ' using it.
                    strTemp = (i1 + 1).ToString
                    strTemp.Replace(" ", "")
                    strTemp = "-" & strTemp & "@"
                    Dim dblPlanetAngle As Double = 0
                    Select Case objC3.GearType
                        ' A fixed sun is grounded, then meshed with the parent spur once per
                        ' planet index from 1 to intPlanets. In each mesh, both component names
                        ' get that index's suffix. Figure_8 planet mode uses the simple gear mate,
                        ' and every other mode uses the Z variant.
                        Case Spur.GearType.Sun_Fixed
                            CadRoutines.AddCadGearFixedMates(objCadAssy, objC3.objComponent.strname, "-1@" & strAssyName)
                            Dim apP As AssyPosition = objC3.objParentAssyPosition
                            If Not apP Is Nothing Then
                                If Not apP.objComponent Is Nothing Then
                                    If TypeOf (apP.objComponent) Is Spur Then
                                        Dim objSpurP As Spur = DirectCast(apP.objComponent, Spur)
                                        For i1 = 0 To objAssemblyGearTeq.intPlanets - 1
                                            strTemp = (i1 + 1).ToString
                                            strTemp.Replace(" ", "")
                                            strTemp = "-" & strTemp & "@" & strAssyName
                                            If objAssemblyGearTeq.PlanetMode = Options.PlanetMode.Figure_8 Then
                                                CadRoutines.AddCadSimpleGearMate(objCadAssy, objSpurSun.intNumberOfTeeth, objSpurP.intNumberOfTeeth, objC3.dblZ * mUnits, objSpurSun.strName, strTemp, objSpurP.strName, strTemp, False)
                                            Else
                                                CadRoutines.AddCadSimpleGearZMate(objCadAssy, objSpurSun.intNumberOfTeeth, objSpurP.intNumberOfTeeth, objC3.dblZ * mUnits, objSpurSun.strName, strTemp, objSpurP.strName, strTemp, False)
                                            End If
                                        Next i1
                                    End If
                                End If
                            End If
                        ' Sun follower and sun driver are mated to the origin at the carrier's Z,
                        ' then meshed with the parent spur once per planet index, always using the
                        ' Z gear mate.
                        Case Spur.GearType.Sun_Follower
                            CadRoutines.AddCadMateToOrigin(objCadAssy, objSpurSun, objC3.objComponent.strName, "-1@" & strAssyName, objCarrier.dblZ * mUnits)
                            Dim apP As AssyPosition = objC3.objParentAssyPosition
                            If Not apP Is Nothing Then
                                If Not apP.objComponent Is Nothing Then
                                    If TypeOf (apP.objComponent) Is Spur Then
                                        Dim objSpurP As Spur = DirectCast(apP.objComponent, Spur)
                                        For i1 = 0 To objAssemblyGearTeq.intPlanets - 1
                                            strTemp = (i1 + 1).ToString
                                            strTemp.Replace(" ", "")
                                            strTemp = "-" & strTemp & "@"
                                            CadRoutines.AddCadSimpleGearZMate(objCadAssy, objSpurSun.intNumberOfTeeth, objSpurP.intNumberOfTeeth, objC3.dblZ * mUnits, objSpurSun.strName, strTemp & strAssyName, objSpurP.strName, strTemp & strAssyName, False)
                                        Next i1
                                    End If
                                End If
                            End If
                        Case Spur.GearType.Sun_Driver
                            CadRoutines.AddCadMateToOrigin(objCadAssy, objSpurSun, objC3.objComponent.strName, "-1@" & strAssyName, objCarrier.dblZ * mUnits)
                            Dim apP As AssyPosition = objC3.objParentAssyPosition
                            If Not apP Is Nothing Then
                                If Not apP.objComponent Is Nothing Then
                                    If TypeOf (apP.objComponent) Is Spur Then
                                        Dim objSpurP As Spur = DirectCast(apP.objComponent, Spur)
                                        For i1 = 0 To objAssemblyGearTeq.intPlanets - 1
                                            strTemp = (i1 + 1).ToString
                                            strTemp.Replace(" ", "")
                                            strTemp = "-" & strTemp & "@"
                                            CadRoutines.AddCadSimpleGearZMate(objCadAssy, objSpurSun.intNumberOfTeeth, objSpurP.intNumberOfTeeth, objC3.dblZ * mUnits, objSpurSun.strName, strTemp & strAssyName, objSpurP.strName, strTemp & strAssyName, False)
                                        Next i1
                                    End If
                                End If
                            End If
                        ' Planet 1 is mated to the carrier first. Then one planet-to-carrier gear
                        ' mate is added per planet index against the parent spur. The parent's
                        ' position is used without checking for Nothing.
                        Case Spur.GearType.Revolving_Driver
                            'add mate to carrier
                            Call CadRoutines.AddCadPlanet1ToCarrierMate(objCadAssy, 0, objP1, strAssyName, objCarrier, "-1@" & strAssyName)

                            Dim apP As AssyPosition = objC3.objParentAssyPosition
                            Dim objSpur As Spur = DirectCast(apP.objComponent, Spur)
                            ' intIsExternal carries the parent's tooth count into the mate call.
                            Dim intIsExternal As Short = objSpur.intNumberOfTeeth
                            Dim sngKeepOutAngle As Single = 0
                            Dim blnBelt_Chain As Boolean
                            ' blnBelt_Chain is True only when the parent spur is an internal gear.
                            If objSpur.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then blnBelt_Chain = True
                            For i1 = 0 To objAssemblyGearTeq.intPlanets - 1
                                strTemp = (i1 + 1).ToString
                                strTemp.Replace(" ", "")
                                strTemp = "-" & strTemp & "@" & strAssyName
                                Call CadRoutines.AddCadPlanetToCarrierGearMate(objCadAssy, objSpurPlanet.intNumberOfTeeth, intIsExternal, i1, objAssemblyGearTeq.intPlanets, sngKeepOutAngle, objC3.dblX * mUnits, objC3.dblY * mUnits, objC3.dblZ * mUnits, objSpurPlanet.strName, strTemp, objSpur.strName, strTemp, strCarrierFN, strTemp, sngCarrierAngle, blnBelt_Chain)
                            Next i1
                        Case Spur.GearType.Planet_Revolving_Follower
                            'add mate to carrier
                            Call CadRoutines.AddCadPlanet1ToCarrierMate(objCadAssy, 0, objP1, strAssyName, objCarrier, "-1@" & strAssyName)

                            Dim apP As AssyPosition = objC3.objParentAssyPosition
                            Dim objSpur As Spur = DirectCast(apP.objComponent, Spur)
                            Dim intIsExternal As Short = objSpur.intNumberOfTeeth
                            Dim sngKeepOutAngle As Single = 0
                            Dim blnBelt_Chain As Boolean
                            If objSpur.External_Internal_Rack = Spur.ExternalInternalRack.Internal Then blnBelt_Chain = True
                            For i1 = 0 To objAssemblyGearTeq.intPlanets - 1
                                strTemp = (i1 + 1).ToString
                                strTemp.Replace(" ", "")
                                strTemp = "-" & strTemp & "@" & strAssyName
                                ' This case differs from Revolving_Driver in one way: the parent
                                ' spur is always referred to as instance "-1@" instead of matching
                                ' the planet index.
                                Call CadRoutines.AddCadPlanetToCarrierGearMate(objCadAssy, objSpurPlanet.intNumberOfTeeth, intIsExternal, i1, objAssemblyGearTeq.intPlanets, sngKeepOutAngle, objC3.dblX * mUnits, objC3.dblY * mUnits, objC3.dblZ * mUnits, objSpurPlanet.strName, strTemp, objSpur.strName, "-1@" & strAssyName, strCarrierFN, strTemp, sngCarrierAngle, blnBelt_Chain)
                            Next i1

                        ' Each planet index from 1 to intPlanets gets a 1:1 shaft mate between the
                        ' second planet and the first planet at that same index.
                        Case Spur.GearType.Revolving_Follower
                            For j As Short = 1 To objAssemblyGearTeq.intPlanets
                                CadRoutines.AddCadShaftMate(objCadAssy, 1, 1, 0, objC3.dblZ * mUnits, objSpurPlanet2.strName, "-" & j.ToString & "@" & strAssyName, objSpurPlanet.strName, "-" & j.ToString & "@" & strAssyName, False)
                            Next j

                        ' The ring is grounded, then given one gear mate with the parent spur's
                        ' instance 1. The final True argument sets this mate apart from the sun's
                        ' meshes, which pass False.
                        Case Spur.GearType.Ring_Gear_Fixed
                            CadRoutines.AddCadGearFixedMates(objCadAssy, objC3.objComponent.strname, "-1@" & strAssyName)
                            Dim apP As AssyPosition = objC3.objParentAssyPosition
                            If Not apP Is Nothing Then
                                If Not apP.objComponent Is Nothing Then
                                    If TypeOf (apP.objComponent) Is Spur Then
                                        Dim objSpurP As Spur = DirectCast(apP.objComponent, Spur)
                                        i1 = 0
                                        strTemp = (i1 + 1).ToString
                                        strTemp.Replace(" ", "")
                                        strTemp = "-" & strTemp & "@"
                                        CadRoutines.AddCadSimpleGearMate(objCadAssy, objSpurRing.intNumberOfTeeth, objSpurP.intNumberOfTeeth, objC3.dblZ * mUnits, objSpurRing.strName, strTemp & strAssyName, objSpurP.strName, strTemp & strAssyName, True)
                                    End If
                                End If
                            End If
                        ' Ring follower uses the ring position's own Z for the origin mate, while
                        ' ring driver uses the carrier's Z. Both then add the same single mesh
                        ' with instance 1.
                        Case Spur.GearType.Ring_Gear_Follower
                            CadRoutines.AddCadMateToOrigin(objCadAssy, objSpurSun, objC3.objComponent.strName, "-1@" & strAssyName, objC3.dblZ * mUnits)
                            Dim apP As AssyPosition = objC3.objParentAssyPosition
                            If Not apP Is Nothing Then
                                If Not apP.objComponent Is Nothing Then
                                    If TypeOf (apP.objComponent) Is Spur Then
                                        Dim objSpurP As Spur = DirectCast(apP.objComponent, Spur)
                                        i1 = 0
                                        strTemp = (i1 + 1).ToString
                                        strTemp.Replace(" ", "")
                                        strTemp = "-" & strTemp & "@"
                                        CadRoutines.AddCadSimpleGearMate(objCadAssy, objSpurRing.intNumberOfTeeth, objSpurP.intNumberOfTeeth, objC3.dblZ * mUnits, objSpurRing.strName, strTemp & strAssyName, objSpurP.strName, strTemp & strAssyName, True)
                                    End If
                                End If
                            End If
                        Case Spur.GearType.Ring_Gear_Driver
                            CadRoutines.AddCadMateToOrigin(objCadAssy, objSpurSun, objC3.objComponent.strName, "-1@" & strAssyName, objCarrier.dblZ * mUnits)
                            Dim apP As AssyPosition = objC3.objParentAssyPosition
                            If Not apP Is Nothing Then
                                If Not apP.objComponent Is Nothing Then
                                    If TypeOf (apP.objComponent) Is Spur Then
                                        Dim objSpurP As Spur = DirectCast(apP.objComponent, Spur)
                                        i1 = 0
                                        strTemp = (i1 + 1).ToString
                                        strTemp.Replace(" ", "")
                                        strTemp = "-" & strTemp & "@"
                                        CadRoutines.AddCadSimpleGearMate(objCadAssy, objSpurRing.intNumberOfTeeth, objSpurP.intNumberOfTeeth, objC3.dblZ * mUnits, objSpurRing.strName, strTemp & strAssyName, objSpurP.strName, strTemp & strAssyName, True)
                                    End If
                                End If
                            End If
                        ' The carrier plate is mated to the origin through the document from
                        ' AddCarrierPlate and the plate name returned by ModifyCarrierPlate. If no
                        ' plate was made, both of these are empty.
                        Case Spur.GearType.Planet_Carrier_Driver, Spur.GearType.Planet_Carrier_Follower
                            'planet carrier driver or follower
                            Call CadRoutines.AddCadMateToOrigin(objCadAssy, cModelDoc2, strCarrierFN, "-1@" & strAssyName, objCarrier.dblZ * mUnits)
                    End Select

                ElseIf objC3.blnBelongsToPlanetSet = False Then
                    objC = objC3.objComponent
                    Dim objParent As Object = Nothing
                    'need to find the parent assy position
                    Dim apParent As AssyPosition = objC3.objParentAssyPosition
                    If Not apParent Is Nothing Then
                        If Not apParent.objComponent Is Nothing Then
                            objParent = apParent.objComponent
                        End If
                    End If

                    ' Mates are chosen by intMateType here. The build phase chose parts by
                    ' Mate_Type.
                    Select Case objC3.intMateType
                        Case MateType.Belt_or_Chain
                            ' Belt or chain mates use both tooth counts and the child's X, Y and
                            ' Z, with instance 1 on both sides.
                            CadRoutines.AddCadBeltOrChainMates(objCadAssy, objC.intNumberOfTeeth, objParent.intNumberOfTeeth, objC3.dblX * mUnits, objC3.dblY * mUnits, objC3.dblZ * mUnits, objC.strName, "-1@" & strAssyName, objParent.strName, "-1@" & strAssyName)
                        Case MateType.Gear
                            'Get kind of gear it is then parent object
                            If TypeOf (objC) Is Bevel Then
                                ' A bevel is meshed only when its parent is also a bevel. Both
                                ' names use their positions' instance numbers, so the pair matches
                                ' whichever copies the insert phase created.
                                Dim objBevel3 As Bevel = DirectCast(objC, Bevel)
                                Dim objBevel4 As Bevel = Nothing
                                If TypeOf (objParent) Is Bevel Then objBevel4 = DirectCast(objParent, Bevel)
                                If objBevel3 Is Nothing = False And objBevel4 Is Nothing = False Then

                                    CadRoutines.AddCadBevelGearMates(objCadAssy,
                                                                    objBevel3.intNumberOfTeeth,
                                                                    objBevel4.intNumberOfTeeth,
                                                                    objC3.dblSumofPitchAngles,
                                                                    objBevel3.strName & "-" & objC3.intInstance.ToString & "@" & strAssyName,
                                                                    objBevel4.strName & "-" & apParent.intInstance.ToString & "@" & strAssyName,
                                                                    "", "")
                                End If
                            ElseIf TypeOf (objC) Is Spur Then
                                Dim objSpur As Spur = DirectCast(objC, Spur)
                                ' A rack meshes against the parent's pitch circle, taken from the
                                ' parent's auxiliary sketch arc and pitch diameter in meters. The
                                ' inner test is always true here, so the sketch comes from the
                                ' parent. The last distance is half the circular pitch. For
                                ' example, 0.314 gives 0.157 times mUnits.
                                If objSpur.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                                    'RACK
                                    'ONLY IF PARENT EXISTS
                                    If objParent Is Nothing = False Then
                                        If objC3.intMateType = MateType.Gear Then
                                            Dim sketchname As String
                                            Dim diameter As Double
                                            If objSpur.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
                                                sketchname = "Arc1@AuxiliarySketch" + objParent.strName
                                                diameter = objParent.dblPitchDiameterMeters
                                            Else
                                                diameter = objSpur.dblPitchDiameterMeters
                                                sketchname = "Arc1@AuxiliarySketch" & objSpur.strName
                                            End If
                                            CadRoutines.AddCadRackToGearMates(objCadAssy,
                                                                              diameter,
                                                                              objC3.dblCenterDistanceActual * mUnits,
                                                                              objC3.dblZ * mUnits,
                                                                              objSpur.dblCirclePitch / 2 * mUnits,
                                                                              objSpur.strName & "-1@" & strAssyName,
                                                                              objParent.strName & "-1@" & strAssyName,
                                                                              sketchname)
                                        End If
                                    End If
                                Else
                                    'ONLY IF PARENT EXISTS
                                    If objParent Is Nothing = False Then
                                        Dim searchstring1 As String = ""
                                        Dim strPart2 As String = ""
                                        ' When the parent is one side of a joined part and has a
                                        ' parent of its own, the mate targets the joined part by
                                        ' its parent component's name, with the side's own name
                                        ' passed as the search string.
                                        If apParent.Mate_Type = MateType.Joined_Part_Side_1 Or apParent.Mate_Type = MateType.Joined_Part_Side_2 Then
                                            Dim apParent2 As AssyPosition = apParent.objParentAssyPosition
                                            If Not apParent2 Is Nothing Then
                                                strPart2 = apParent.objComponentParent.strname
                                                searchstring1 = apParent.objComponent.strname
                                            End If
                                        End If
                                        ' A spur whose parent is a worm set is meshed with the
                                        ' worm, named "_worm". A right-hand worm flips the gear
                                        ' mate.
                                        If TypeOf (objParent) Is WormGearSet Then
                                            Dim objW1 As WormGearSet = DirectCast(objParent, WormGearSet)
                                            Dim sngLeadAngle As Double
                                            'Calculate lead angle for the worm
                                            If objSpur.Crowning_Type = Spur.Crowning.None Then
                                                ' For an uncrowned spur, the lead angle is
                                                ' atan(tan(helix) * faceWidth / 2 / (pitchDiameter /
                                                ' 2)). For example, 5 degrees, face 1 and diameter 2
                                                ' give atan(0.04374 / 1), about 0.0437 rad.
                                                sngLeadAngle = Math.Tan(objW1.dblWormHelixAngle * (Math.PI / 180)) * objW1.dblGearFaceWidth / 2
                                                sngLeadAngle = Math.Atan(sngLeadAngle / (objW1.dblPitchDiameter / 2))
                                            Else
                                                ' For a crowned spur, the angle is pi divided by the
                                                ' worm set's tooth count. For example, 30 teeth
                                                ' gives 0.1047 rad.
                                                sngLeadAngle = Math.PI / objW1.intNumberOfTeeth
                                            End If
                                            Dim blnFlipGearMate As Boolean = False
                                            If objW1.Direction_Gear = WormGearSet.Direction.Right_Hand Then blnFlipGearMate = True
                                            Call CadRoutines.AddCadHelicalToWormMates(objCadAssy,
                                                                                      objSpur.intNumberOfTeeth,
                                                                                      objW1.intThreads,
                                                                                      objC3.dblY * mUnits,
                                                                                      sngLeadAngle,
                                                                                      objSpur.strName,
                                                                                      objC3.intInstance,
                                                                                      objParent.strName + "_worm",
                                                                                      apParent.intInstance,
                                                                                      "",
                                                                                      strAssyName,
                                                                                      blnFlipGearMate)

                                        Else
                                            ' A shaft angle of 0 means parallel axes, and the Z
                                            ' offset passed is the parent's Z minus the child's Z.
                                            ' For example, 1.0 minus 0.25 gives 0.75 times mUnits.
                                            ' Any other shaft angle uses face gear mates with the
                                            ' child's X and Z and an offset of 0.
                                            If objC3.dblSpurShaftAngle = 0 Then
                                                If searchstring1 = "" Then
                                                    Call CadRoutines.AddCadGearMates(objCadAssy,
                                                                                     objSpur.intNumberOfTeeth,
                                                                                     objParent.intNumberOfTeeth,
                                                                                     objC3.dblX * mUnits,
                                                                                     objC3.dblY * mUnits,
                                                                                     (apParent.dblZ - objC3.dblZ) * mUnits,
                                                                                     objC3.sngMateCompensateAngle,
                                                                                     objSpur.strName,
                                                                                     objC3.intInstance,
                                                                                     objParent.strName,
                                                                                     apParent.intInstance,
                                                                                     "",
                                                                                     strAssyName)
                                                Else
                                                    Call CadRoutines.AddCadGearMates(objCadAssy,
                                                                                     objSpur.intNumberOfTeeth,
                                                                                     objParent.intNumberOfTeeth,
                                                                                     objC3.dblX * mUnits,
                                                                                     objC3.dblY * mUnits,
                                                                                     (apParent.dblZ - objC3.dblZ) * mUnits,
                                                                                     objC3.sngMateCompensateAngle,
                                                                                     objSpur.strName,
                                                                                     objC3.intInstance,
                                                                                     strPart2,
                                                                                     apParent.intInstance,
                                                                                     searchstring1,
                                                                                     strAssyName)
                                                End If
                                            Else
                                                Call CadRoutines.AddCadFaceGearMates(objCadAssy,
                                                                                     objSpur.intNumberOfTeeth,
                                                                                     objParent.intNumberOfTeeth,
                                                                                     objC3.dblX * mUnits,
                                                                                     objC3.dblZ * mUnits,
                                                                                     0,
                                                                                     objC3.sngMateCompensateAngle,
                                                                                     objSpur.strName,
                                                                                     objC3.intInstance,
                                                                                     objParent.strName,
                                                                                     apParent.intInstance,
                                                                                     strAssyName)
                                            End If
                                        End If
                                    End If
                                End If
                            ElseIf TypeOf (objC) Is WormGearSet Then
                                ' The worm gets a None mate at the position's Z. The wheel's start
                                ' rotation is (wormLength / 2 / gearLead) / teeth * 2pi. For
                                ' example, length 2, lead 0.5 and 40 teeth give 2 / 40 * 2pi,
                                ' about 0.3142 rad.
                                CadRoutines.AddCadNoneMate(objCadAssy, objC3.dblZ * mUnits, objC.strName, "_worm-1@" & strAssyName)
                                Dim objW1 As WormGearSet
                                objW1 = DirectCast(objC, WormGearSet)
                                Dim sngRotateAngle As Single = (objW1.dblWormLength / 2 / objW1.dblGearLead + 0) / objW1.intNumberOfTeeth * Math.PI * 2
                                CadRoutines.AddCadWormsMates(objCadAssy, CInt(objW1.intNumberOfTeeth), objW1.intThreads, objW1.Direction_Gear, objW1.dblCenterDistance * mUnits, sngRotateAngle, 0, objC.strName & "_wheel-1@" & strAssyName, objC.strName & "_worm-1@" & strAssyName)
                            ElseIf TypeOf (objC) Is ACMEScrewThreadSet Then
                                Dim objA1 As ACMEScrewThreadSet = DirectCast(objC, ACMEScrewThreadSet)
                                ' The screw and nut are mated by their instance -1 names.
                                CadRoutines.AddCadAcmeNutMates(objCadAssy, objA1, objA1.strName & "_screw-1@" & strAssyName, objA1.strName & "_nut-1@" & strAssyName)
                            ElseIf TypeOf (objC) Is CycloidalSet Then
                                Dim objCS As CycloidalSet = DirectCast(objC, CycloidalSet)
                                ' This branch reads the component's own set type, while the build
                                ' and insert phases read DefaultGTX. The counts passed are the
                                ' lobe count plus one and the lobe count. For example, 9 lobes
                                ' gives 10 and 9. The eccentric radius is divided by the set's
                                ' Inch value.
                                If objCS.Type_of_Set = CycloidalSet.TypeOfSet.Cycloidal_Pins Then
                                    Call CadRoutines.AddCadCycloidalMates(objCadAssy,
                                                                          objCS,
                                                                          objCS.strName & "Lobes-1@" & strAssyName,
                                                                          objCS.strName & "Pins-1@" & strAssyName,
                                                                          CShort(objCS.intLobes + 1),
                                                                          CShort(objCS.intLobes),
                                                                          objCS.dblEccentricRadius / objCS.Inch
                                                                          )
                                Else
                                    Call CadRoutines.AddCadCycloidalMates(objCadAssy,
                                                                          objCS,
                                                                          objCS.strName & "EXT-1@" & strAssyName,
                                                                          objCS.strName & "INT-1@" & strAssyName,
                                                                          CShort(objCS.intLobes + 1),
                                                                          CShort(objCS.intLobes),
                                                                          objCS.dblEccentricRadius / objCS.Inch
                                                                          )
                                End If

                            ElseIf TypeOf (objC) Is Elliptical Then
                                ' An elliptical gear whose parent has the same name meshes
                                ' instance 2 with instance 1 of the same part. Otherwise, instance
                                ' 1 of each part is used.
                                If Not objParent Is Nothing Then
                                    Dim sPOSS As Short = 1
                                    If objC.strName = objParent.strName Then sPOSS = 2
                                    Call CadRoutines.AddCadGearMates(objCadAssy,
                                                                     objC.intNumberOfTeeth,
                                                                     objParent.intNumberOfTeeth,
                                                                     objC3.dblX * mUnits,
                                                                     objC3.dblY * mUnits,
                                                                     objC3.dblZ * mUnits,
                                                                     objC3.sngMateCompensateAngle,
                                                                     objC.strName,
                                                                     sPOSS,
                                                                     objParent.strName,
                                                                     1,
                                                                     "",
                                                                     strAssyName)
                                End If
                            Else
                                ' Any remaining component type meshes its instance 1 with the
                                ' parent's instance 1, and only when a parent exists.
                                If Not objParent Is Nothing Then
                                    CadRoutines.AddCadGearMates(objCadAssy,
                                                    objC.intNumberOfTeeth,
                                                    objParent.intNumberOfTeeth,
                                                    objC3.dblX * mUnits,
                                                    objC3.dblY * mUnits,
                                                    objC3.dblZ * mUnits,
                                                    objC3.sngMateCompensateAngle,
                                                    objC.strName,
                                                    1,
                                                    objParent.strName,
                                                    1, "",
                                                    strAssyName)
                                End If
                            End If

                        Case MateType.Joined_Part_Side_1
                            'Do nothing one of the joined parts will be here
                        Case MateType.Joined_Part_Side_2
                            'Do nothing
                        Case MateType.None
                            ' A spur at a None mate gets only a None mate for its own instance at
                            ' the position's Z.
                            If TypeOf (objC) Is Spur Then
                                Dim objS1 As Spur = DirectCast(objC, Spur)
                                CadRoutines.AddCadNoneMate(objCadAssy, objC3.dblZ * mUnits, objC.strName, "-" & objC3.intInstance.ToString & "@" & strAssyName)
                            ElseIf TypeOf (objC) Is WormGearSet Then
                                CadRoutines.AddCadNoneMate(objCadAssy, objC3.dblZ * mUnits, objC.strName, "_worm-1@" & strAssyName)
                                Dim objW3 As WormGearSet = DirectCast(objC, WormGearSet)
                                Dim sngRotateAngle As Single
                                ' The worm's start rotation depends on the enveloping system. For
                                ' example, with 2 threads: double enveloping gives pi/2 = 1.5708,
                                ' duplex gives pi + pi/2 = 4.7124, and any other system gives pi/2
                                ' + pi/2 = 3.1416.
                                If objW3.Enveloping_System = WormGearSet.Enveloping.Double_Enveloping Then
                                    sngRotateAngle = Math.PI / objW3.intThreads 'half the angle of the tooth approx.
                                Else
                                    If objW3.Enveloping_System = WormGearSet.Enveloping.Duplex_Worm_Helical Then
                                        sngRotateAngle = Math.PI + Math.PI / objW3.intThreads
                                    Else
                                        sngRotateAngle = Math.PI / 2 + Math.PI / objW3.intThreads
                                    End If
                                End If
                                Dim sngMoveAngle As Single
                                ' The support value is half the face width times tan(helix). For
                                ' example, face 1 and 5 degrees give 0.04374.
                                Dim sngSupportapprox As Single = objW3.dblFaceWidth / 2 * Math.Tan(objW3.dblWormHelixAngle * (Math.PI / 180))

                                If objW3.Enveloping_System = WormGearSet.Enveloping.Non_Enveloping Then
                                    ' For non-enveloping and duplex worms, the wheel's move angle
                                    ' is support / (pi * D) * 2pi, which equals 2 * support / D.
                                    ' For example, 0.04374 with D = 2 gives 0.04374 rad.
                                    sngMoveAngle = sngSupportapprox / (objW3.dblPitchDiameter * Math.PI) * (2 * Math.PI)
                                Else
                                    If objW3.Enveloping_System = WormGearSet.Enveloping.Duplex_Worm_Helical Then
                                        sngMoveAngle = sngSupportapprox / (objW3.dblPitchDiameter * Math.PI) * (2 * Math.PI)
                                    Else
                                        ' Every other enveloping system uses this fixed move
                                        ' angle.
                                        sngMoveAngle = 4.712389
                                    End If
                                End If

                                ' The worm-to-wheel mates are added only when both models were
                                ' created. With a single model, only the worm's None mate is
                                ' added.
                                If objW3.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_and_assembly Or objW3.Create_Worm_and_or_Wheel = WormGearSet.CreateWormWheel.Both_models_only Then CadRoutines.AddCadWormsMates(objCadAssy, CInt(objW3.intNumberOfTeeth), objW3.intThreads, objW3.Direction_Gear, objW3.dblCenterDistance * mUnits, sngRotateAngle, sngMoveAngle, objC.strName & "_wheel-1@" & strAssyName, objC.strName & "_worm-1@" & strAssyName)
                            ElseIf TypeOf (objC) Is ACMEScrewThreadSet Then
                                Dim objA2 As ACMEScrewThreadSet = DirectCast(objC, ACMEScrewThreadSet)
                                ' The screw is placed by a None mate at the position's Z, then the
                                ' nut is mated to it.
                                CadRoutines.AddCadNoneMate(objCadAssy, objC3.dblZ * mUnits, objA2.strName, "_screw-1@" & strAssyName)
                                CadRoutines.AddCadAcmeNutMates(objCadAssy, objA2, objA2.strName & "_screw-1@" & strAssyName, objA2.strName & "_nut-1@" & strAssyName)
                            ElseIf TypeOf (objC) Is CycloidalSet Then
                                Dim objCS As CycloidalSet = DirectCast(objC, CycloidalSet)
                                If objCS.Type_of_Set = CycloidalSet.TypeOfSet.Cycloidal_Pins Then
                                    Call CadRoutines.AddCadCycloidalMates(objCadAssy, objCS, objCS.strName & "Lobes-1@" & strAssyName, objCS.strName & "Pins-1@" & strAssyName, CShort(objCS.intLobes + 1), CShort(objCS.intLobes), objCS.dblEccentricRadius / objCS.Inch)
                                Else
                                    Call CadRoutines.AddCadCycloidalMates(objCadAssy, objCS, objCS.strName & "EXT-1@" & strAssyName, objCS.strName & "INT-1@" & strAssyName, CShort(objCS.intLobes + 1), CShort(objCS.intLobes), objCS.dblEccentricRadius / objCS.Inch)
                                End If

                            Else
                                ' The carrier plate's placement comes from the planet-set carrier
                                ' case, so no mate is added for it here.
                                If TypeOf (objC) Is PlanetCarrier Then

                                Else
                                    CadRoutines.AddCadNoneMate(objCadAssy, objC3.dblZ * mUnits, objC.strName, "-" & objC3.intInstance.ToString & "@" & strAssyName)
                                End If

                            End If
                        Case MateType.Shaft
                            If TypeOf (objC) Is Spur Then
                                Dim objS1 As Spur = DirectCast(objC, Spur)
                                ' A follower spur on a shaft, when the planet mode is not Fixed,
                                ' gets an extra copy for each planet after the first. Each copy is
                                ' placed on a circle of radius X at that planet's angle, with Z
                                ' negated. For example, X = 1.5 at 120 degrees gives (-0.75,
                                ' 1.299). Each copy is unfixed, and no shaft mate is added for
                                ' these copies here.
                                If objC3.Gear_Type = Spur.GearType.Follower And objAssemblyGearTeq.Mode_Planet <> Options.PlanetPosition.Fixed Then
                                    'Add a model for each of the other planets
                                    Dim tempstring2 As String = ""
                                    For iPlanet As Integer = 0 To objAssemblyGearTeq.intPlanets - 1
                                        tempstring2 = (iPlanet + 1).ToString
                                        tempstring2.Replace(" ", "")
                                        tempstring2 = "-" & tempstring2 & "@"
                                        If iPlanet > 0 Then
                                            Dim locx As Double = objC3.dblX * mUnits * Math.Cos(objAssemblyGearTeq.dblPlanetPosition(iPlanet) * (Math.PI / 180))
                                            Dim locy As Double = objC3.dblX * mUnits * Math.Sin(objAssemblyGearTeq.dblPlanetPosition(iPlanet) * (Math.PI / 180))
                                            add = CadRoutines.AddComponentToAssembly(swApp, objCadAssy, strPath1 & objC.strName & strPartExtension, "Default", locx, locy, -objC3.dblZ * mUnits, 0, "Z"c)
                                            If add Is Nothing Then MessageBox.Show(strPath1 & objC.strName & strPartExtension & "  add is nothing")
                                            Call CadRoutines.UnfixPartCad(objCadAssy, objC.strName & tempstring2 & strAssyName)
                                        End If
                                    Next iPlanet
                                Else
                                    ' Otherwise the spur gets a 1:1 shaft mate to instance 1 of
                                    ' its parent at the actual center distance. With no parent, it
                                    ' gets a None mate at its own instance.
                                    If Not objParent Is Nothing Then
                                        CadRoutines.AddCadShaftMate(objCadAssy, 1, 1, objC3.dblCenterDistanceActual * mUnits, objC3.dblZ * mUnits, objC.strName, "-" & objC3.intInstance.ToString & "@" & strAssyName, objParent.strName, "-1@" & strAssyName, False)
                                    Else
                                        CadRoutines.AddCadNoneMate(objCadAssy, objC3.dblZ * mUnits, objC.strName, "-" & objC3.intInstance.ToString & "@" & strAssyName)
                                    End If
                                End If
                            ElseIf TypeOf (objC) Is SplineInternal Or TypeOf (objC) Is SplineExternal Then
                                ' A spline is shaft-mated to its parent's instance 1, with its own
                                ' tooth count used on both sides. A parent of Nothing makes the
                                ' late-bound strName access throw, and that exception is caught
                                ' and ignored, so no mate is added.
                                Try
                                    CadRoutines.AddCadSplineMate(objCadAssy, objC.intNumberOfTeeth, objC.intNumberOfTeeth, objC3.dblCenterDistanceActual * mUnits, objC3.dblZ * mUnits, objC.strName, "-" & objC3.intInstance.ToString & "@" & strAssyName, objParent.strName, "-1@" & strAssyName)
                                Catch ex1 As Exception
                                End Try
                            Else
                                ' Any other component on a shaft mates to its parent's actual
                                ' instance. It passes True where spurs pass False.
                                If Not objParent Is Nothing Then
                                    CadRoutines.AddCadShaftMate(objCadAssy, 1, 1, objC3.dblCenterDistanceActual * mUnits, objC3.dblZ * mUnits, objC.strName, "-" & objC3.intInstance.ToString & "@" & strAssyName, objParent.strName, "-" & apParent.intInstance.ToString & "@" & strAssyName, True)
                                End If
                            End If
                    End Select
                End If
            Next objC3
            ' The selection is cleared and the assembly rebuilt so that all the mates take effect
            ' before the final save. Errors from either step are ignored.
            Try
                objCadAssy.ClearSelection2(True)
                objCadAssy.EditRebuild()
            Catch ex1 As Exception
            End Try
            ' A second save stores the inserted parts and mates under the name used for the first
            ' save.
            Try
                CadRoutines.SaveCadAssembly(objCadAssy, strPath1 & strAssyName)
            Catch ex1 As Exception
            End Try
        Else
            ' The parts built in phase 1 remain in the folder. Only the open, insert and mate
            ' phases are skipped.
            MessageBox.Show("The folder no longer exists.  Save the GearTeq assembly in a new folder.", "GearTrax", MessageBoxButtons.OK)
        End If
    End Sub

End Module
