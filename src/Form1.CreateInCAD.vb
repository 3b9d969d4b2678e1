' Turns a "create in CAD" button press into calls that build gear models, tooth entities or full
' assemblies, and collapses an expanded command panel. CreateInCAD takes the button's name and,
' for most products, parses the matching combo box text into an enum choice. That choice decides
' whether CreateAll, CreateActiveComponent, CreateToothOnly or CreateBevelToothCut runs, each
' given a DefaultGTX component and its paired AP object. Assembly branches either check which
' target files already exist or always show a warning, and they build only after OK. Retract
' clears the expansion flags, window width, grid state and spline gauge settings that the expanded
' panels rely on.
Imports System.Math
Imports GearTrax.CadRoutines
Imports GearTrax.CylindricalGearBasic
Imports System.Runtime.InteropServices
Imports GearTrax.Formulas
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Soap.SoapFormatter
Imports System.Security.Permissions
Imports GearTrax.CreateModelsGTX
Imports GearTrax.Cycloidal
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dispatches on the exact button name, so a name that matches no Case does nothing. Several
    ''' branches set Default1.CreatingNewComponent to True before creating and back to False
    ''' afterwards. Several also refill colGears and then call frmGearTrax.colGearsRedo. Enum.Parse
    ''' throws ArgumentException when the combo text matches no member of the enum, so the combo
    ''' items must stay in step with the enum member names.
    ''' </summary>
    Private Sub CreateInCAD(strButton As String)

        Select Case strButton
            Case "btnSpurCreateInCAD"
                ' The spur combo text is parsed as is, with no space-to-underscore replacement as
                ' the other branches do. Its items must therefore already spell enum members
                ' exactly, such as "Pinion_only". Enum.Parse with no ignoreCase argument is case
                ' sensitive.
                Select Case CType([Enum].Parse(GetType(SpurCreateInCAD), Module1.cboSpurCreate.Text), SpurCreateInCAD)
                    Case SpurCreateInCAD.Both_models_and_assembly
                        Dim Response As DialogResult
                        ' Drops the ".gtx" extension to get the base assembly name, for example
                        ' "SpurSet.gtx" becomes "SpurSet". VB Replace removes every occurrence and
                        ' by default compares case sensitively, so ".GTX" would stay.
                        Dim strAssemblyFilename As String = Replace(Default1.objAssemblyGearTeq.Name_Assembly, ".gtx", "")
                        'initialize variables
                        Dim strPinionFile As String
                        Dim strGearFile As String
                        Dim strAssyFile As String
                        ' With no assembly path the three target files are placed in MyDocuments,
                        ' joined with an explicit backslash. Otherwise Path_Assembly, or
                        ' strAssyPath for the assembly file, is concatenated directly. That value
                        ' must already end with a separator or the file name fuses onto the folder
                        ' name.
                        If Default1.objAssemblyGearTeq.Path_Assembly = "" Then
                            strPinionFile = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\" & DefaultGTX.objSpurGear1.Name_Component & strPartExtension
                            strGearFile = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\" & DefaultGTX.objSpurGear2.Name_Component & strPartExtension
                            strAssyFile = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\" & strAssemblyFilename & strAssemblyExtension
                        Else
                            strPinionFile = Default1.objAssemblyGearTeq.Path_Assembly & DefaultGTX.objSpurGear1.Name_Component & strPartExtension
                            strGearFile = Default1.objAssemblyGearTeq.Path_Assembly & DefaultGTX.objSpurGear2.Name_Component & strPartExtension
                            strAssyFile = Default1.objAssemblyGearTeq.strAssyPath & strAssemblyFilename & strAssemblyExtension
                        End If
                        ' Collects every target file that already exists, each indented two spaces
                        ' and separated by newlines. An empty string afterwards means nothing
                        ' would be overwritten.
                        Dim strDoesFileExist As String = ""
                        If DetermineIfFileExists(strPinionFile) Then
                            strDoesFileExist = "  " & strPinionFile
                        End If
                        If DetermineIfFileExists(strGearFile) Then
                            ' The If/Else keeps the first listed file free of a leading newline
                            ' whichever of the files happens to exist.
                            If strDoesFileExist = "" Then strDoesFileExist = "  " & strGearFile Else strDoesFileExist = strDoesFileExist & vbNewLine & "  " & strGearFile
                        End If
                        If DetermineIfFileExists(strAssyFile) Then
                            If strDoesFileExist = "" Then strDoesFileExist = "  " & strAssyFile Else strDoesFileExist = strDoesFileExist & vbNewLine & "  " & strAssyFile
                        End If
                        ' If no file exists, creation runs without any prompt. Otherwise the user
                        ' sees the list and Cancel skips creation entirely. CreateAll is handed
                        ' strAssyPath and the stripped assembly name, not the file paths checked
                        ' here.
                        If strDoesFileExist = "" Then
                            CreateAll(Default1.objAssemblyGearTeq.strAssyPath, strAssemblyFilename)
                        Else
                            strDoesFileExist = "The following file(s) will be overwritten:" & vbNewLine & strDoesFileExist & vbNewLine & "Press OK to continue."
                            Response = MessageBox.Show(strDoesFileExist, "GearTrax", MessageBoxButtons.OKCancel)
                            If Response = DialogResult.OK Then CreateAll(Default1.objAssemblyGearTeq.strAssyPath, strAssemblyFilename)
                        End If
                    Case SpurCreateInCAD.Both_models_only
                        ' With joined parts checked, "both models" creates only the first spur
                        ' gear component, since the second gear is not built as a separate part in
                        ' this case.
                        If Module1.chkSpurJoinedParts.Checked Then
                            CreateActiveComponent(DefaultGTX.objSpurGear1, DefaultGTX.objAPSpurGear1, DefaultGTX.objSpurGear1.Name_Component)
                        Else
                            CreateActiveComponent(DefaultGTX.objSpurGear1, DefaultGTX.objAPSpurGear1, DefaultGTX.objSpurGear1.Name_Component)
                            CreateActiveComponent(DefaultGTX.objSpurGear2, DefaultGTX.objAPSpurGear2, DefaultGTX.objSpurGear2.Name_Component)
                        End If
                    Case SpurCreateInCAD.Pinion_only
                        CreateActiveComponent(DefaultGTX.objSpurGear1, DefaultGTX.objAPSpurGear1, DefaultGTX.objSpurGear1.Name_Component)
                    Case SpurCreateInCAD.Gear_only
                        ' Gear_only follows the same rule: when parts are joined it builds
                        ' objSpurGear1 rather than objSpurGear2.
                        If Module1.chkSpurJoinedParts.Checked Then
                            CreateActiveComponent(DefaultGTX.objSpurGear1, DefaultGTX.objAPSpurGear1, DefaultGTX.objSpurGear1.Name_Component)
                        Else
                            CreateActiveComponent(DefaultGTX.objSpurGear2, DefaultGTX.objAPSpurGear2, DefaultGTX.objSpurGear2.Name_Component)
                        End If
                    ' Tooth-entity options pass only the AP object, with no component and no name,
                    ' unlike the full model calls.
                    Case SpurCreateInCAD.Pinion_Tooth_Entities
                        CreateToothOnly(DefaultGTX.objAPSpurGear1)
                    Case SpurCreateInCAD.Gear_Tooth_Entities
                        CreateToothOnly(DefaultGTX.objAPSpurGear2)
                End Select
                ' The spur branch only resets the flag here and never sets it True itself. It then
                ' asks the main form to rebuild from colGears.
                Default1.CreatingNewComponent = False
                frmGearTrax.colGearsRedo()
            Case "btnBevelCreateInCAD"
                ' colGears is refilled with both bevel gears before the option is read, so the
                ' collection holds the pair whichever option is chosen.
                Default1.CreatingNewComponent = True
                blnCreateActiveModel = True
                colGears.Clear()      'this clears out the collection of any gears created earlier - not really needed in the beginning
                colGears.Add(DefaultGTX.objBevel01)       'these add the gears added just above to the collection to be passed to CreateComponent subroutine
                colGears.Add(DefaultGTX.objBevel02)
                Select Case CType([Enum].Parse(GetType(BevelCreateInCAD), Replace(Module1.cboBevelCreate.Text, " ", "_")), BevelCreateInCAD)
                    Case BevelCreateInCAD.Both_models_and_assembly
                        Dim ReturnValue As DialogResult
                        ' Unlike the spur branch, the bevel assembly option never checks which
                        ' files exist. It always warns, and the location shown depends on whether
                        ' strAssyPath is empty but displays Path_Assembly.
                        Dim strMessage As String = "If " & DefaultGTX.objBevel01.Name_Component & ", " & DefaultGTX.objBevel02.Name_Component & " or " & DefaultGTX.objBevelAssy.Name_Assembly & " documents are open in CAD, please close them." & vbNewLine
                        If Default1.objAssemblyGearTeq.strAssyPath = "" Then
                            strMessage = strMessage & "If those CAD files are present in MyDocuments, they will be over written." & vbNewLine
                        Else
                            strMessage = strMessage & "If those CAD files are present in " & Default1.objAssemblyGearTeq.Path_Assembly & ", they will be over written." & vbNewLine
                        End If
                        strMessage = strMessage & "To create the CAD models and assembly, press OK."

                        ' The base assembly name is computed after the prompt and used only when
                        ' the user pressed OK.
                        ReturnValue = MessageBox.Show(strMessage, "GearTrax", MessageBoxButtons.OKCancel)
                        Dim strAssemblyFilename As String = Replace(Default1.objAssemblyGearTeq.Name_Assembly, ".gtx", "")
                        If ReturnValue = DialogResult.OK Then CreateAll(Default1.objAssemblyGearTeq.strAssyPath, strAssemblyFilename)
                    Case BevelCreateInCAD.Both_models_only
                        CreateActiveComponent(DefaultGTX.objBevel01, DefaultGTX.objAPBevel01, DefaultGTX.objBevel01.Name_Component)
                        CreateActiveComponent(DefaultGTX.objBevel02, DefaultGTX.objAPBevel02, DefaultGTX.objBevel02.Name_Component)
                    Case BevelCreateInCAD.Pinion_only
                        CreateActiveComponent(DefaultGTX.objBevel01, DefaultGTX.objAPBevel01, DefaultGTX.objBevel01.Name_Component)
                    Case BevelCreateInCAD.Gear_only
                        CreateActiveComponent(DefaultGTX.objBevel02, DefaultGTX.objAPBevel02, DefaultGTX.objBevel02.Name_Component)
                    ' Tooth-cut options work on the part already active in CAD and need both the
                    ' component and its AP object.
                    Case BevelCreateInCAD.Pinion_Tooth_Cut_on_Active_Part
                        CreateBevelToothCut(DefaultGTX.objBevel01, DefaultGTX.objAPBevel01)
                    Case BevelCreateInCAD.Gear_Tooth_Cut_on_Active_Part
                        CreateBevelToothCut(DefaultGTX.objBevel02, DefaultGTX.objAPBevel02)
                End Select
                Default1.CreatingNewComponent = False
                frmGearTrax.colGearsRedo()
            ' The sprocket branch leaves colGears untouched and does not call colGearsRedo. It
            ' only toggles the creation flags around the call.
            Case "btnSprocketCreateInCAD"
                Default1.CreatingNewComponent = True
                blnCreateActiveModel = True
                Select Case CType([Enum].Parse(GetType(SprocketCreateInCAD), Replace(Module1.cboSprocketCreate.Text, " ", "_")), SprocketCreateInCAD)
                    Case SprocketCreateInCAD.Sprocket_Model
                        CreateActiveComponent(DefaultGTX.objSprocket01, DefaultGTX.objAPSprocket01, DefaultGTX.objSprocket01.Name_Component)
                    Case SprocketCreateInCAD.Sprocket_Tooth_Entities
                        CreateToothOnly(DefaultGTX.objAPSprocket01)
                End Select
                Default1.CreatingNewComponent = False
            Case "btnGearBeltCreateInCAD"
                Default1.CreatingNewComponent = True
                blnCreateActiveModel = True
                ' Gear belts have no creation combo, so the button always builds the single active
                ' component.
                CreateActiveComponent(DefaultGTX.objGearBelt01, DefaultGTX.objAPGearBelt01, DefaultGTX.objGearBelt01.Name_Component)
                Default1.CreatingNewComponent = False
            Case "btnBeltPulleyCreateInCAD"
                Default1.CreatingNewComponent = True
                blnCreateActiveModel = True
                ' Belt pulleys likewise always create one active component with no choice to
                ' parse.
                CreateActiveComponent(DefaultGTX.objPulley01, DefaultGTX.objAPPulley01, DefaultGTX.objPulley01.Name_Component)
                Default1.CreatingNewComponent = False
            Case "btnWormGearSetCreateInCAD"
                Default1.CreatingNewComponent = True
                blnCreateActiveModel = True
                ' The parsed choice is kept in a variable because it is tested again in the Case
                ' Else condition below.
                Dim WormCreate As WormGearSet.CreateWormWheel = CType([Enum].Parse(GetType(WormGearSet.CreateWormWheel), Replace(Module1.cboWormGearSetCreateInCAD.Text, " ", "_")), WormGearSet.CreateWormWheel)
                Select Case WormCreate
                    Case WormGearSet.CreateWormWheel.Both_models_and_Assembly
                        Dim Response As DialogResult
                        ' Worm file names are the component name with "_worm" or "_wheel"
                        ' appended, so a name of "Worm01" gives "Worm01_worm" and "Worm01_wheel".
                        Dim strMessage As String = "If " & DefaultGTX.objWorm01.Name_Component & "_worm, " & DefaultGTX.objWorm01.Name_Component & "_wheel or " & DefaultGTX.objWormAssy.Name_Assembly & " documents are open in CAD, please close them." & vbNewLine
                        If Default1.objAssemblyGearTeq.strAssyPath = "" Then
                            strMessage = strMessage & "If those CAD files are present in MyDocuments, they will be over written." & vbNewLine
                        Else
                            strMessage = strMessage & "If those CAD files are present in " & Default1.objAssemblyGearTeq.Path_Assembly & ", they will be over written." & vbNewLine
                        End If
                        strMessage = strMessage & "To create the CAD models and assembly, press OK."
                        Response = MessageBox.Show(strMessage, "GearTrax", MessageBoxButtons.OKCancel)
                        Dim strAssemblyFilename As String = Replace(Default1.objAssemblyGearTeq.Name_Assembly, ".gtx", "")
                        If Response = DialogResult.OK Then CreateAll(Default1.objAssemblyGearTeq.strAssyPath, strAssemblyFilename)
                    Case Else
                        Dim Response As DialogResult
                        ' A confirmation is shown only when the wheel is cut as a cavity and the
                        ' option is not Worm_only. For example, Wheel_only with Cavity prompts,
                        ' while Worm_only with Cavity creates directly. The prompt names fixed
                        ' documents rather than the current component names.
                        If DefaultGTX.objWorm01.Wheel_Cut_Method = WormGearSet.CutMethod.Cavity And Not (WormCreate = WormGearSet.CreateWormWheel.Worm_only) Then
                            Response = MessageBox.Show("If " & "Worm01_wheel, Worm01_worm or WormAssembly documents are open in CAD, please close them.  If those CAD files are present in MyDocuments, they will be over written. To continue press OK.", "GearTrax", MessageBoxButtons.OKCancel)
                            If Response = DialogResult.OK Then CreateActiveComponent(DefaultGTX.objWorm01, DefaultGTX.objAPWorm01, DefaultGTX.objWorm01.Name_Component)
                        Else
                            CreateActiveComponent(DefaultGTX.objWorm01, DefaultGTX.objAPWorm01, DefaultGTX.objWorm01.Name_Component)
                        End If
                End Select
                Default1.CreatingNewComponent = False
            Case "btnSplineCreateInCAD"
                Default1.CreatingNewComponent = True
                blnCreateActiveModel = True
                ' Both spline members go into colGears so the later colGearsRedo sees the external
                ' and internal pair.
                colGears.Clear()      'this clears out the collection of any gears created earlier - not really needed in the beginning
                colGears.Add(DefaultGTX.objSplineEXT)       'these add the gears added just above to the collection to be passed to CreateComponent subroutine
                colGears.Add(DefaultGTX.objSplineINT)
                Select Case CType([Enum].Parse(GetType(SplineCreateInCAD), Replace(Module1.cboSplineCreateInCAD.Text, " ", "_")), SplineCreateInCAD)
                    Case SplineCreateInCAD.Both_models_and_assembly
                        Dim ReturnValue As DialogResult
                        ' This warning, like the bevel one, is shown every time without checking
                        ' for existing files. The location text follows the same strAssyPath and
                        ' Path_Assembly split.
                        Dim strMessage As String = "If " & DefaultGTX.objSplineEXT.Name_Component & ", " & DefaultGTX.objSplineINT.Name_Component & " or " & DefaultGTX.objSplineAssy.Name_Assembly & " documents are open in SOLIDWORKS, please close them." & vbNewLine
                        If Default1.objAssemblyGearTeq.strAssyPath = "" Then
                            strMessage = strMessage & "If those SOLIDWORKS files are present in MyDocuments, they will be over written." & vbNewLine
                        Else
                            strMessage = strMessage & "If those SOLIDWORKS files are present in " & Default1.objAssemblyGearTeq.Path_Assembly & ", they will be over written." & vbNewLine
                        End If
                        strMessage = strMessage & "To create the CAD models and assembly, press OK."
                        ReturnValue = MessageBox.Show(strMessage, "GearTrax", MessageBoxButtons.OKCancel)
                        Dim strAssemblyFilename As String = Replace(Default1.objAssemblyGearTeq.Name_Assembly, ".gtx", "")
                        If ReturnValue = DialogResult.OK Then CreateAll(Default1.objAssemblyGearTeq.strAssyPath, strAssemblyFilename)
                    Case SplineCreateInCAD.Both_models_only
                        CreateActiveComponent(DefaultGTX.objSplineEXT, DefaultGTX.objAPSplineEXT, DefaultGTX.objSplineEXT.Name_Component)
                        CreateActiveComponent(DefaultGTX.objSplineINT, DefaultGTX.objAPSplineINT, DefaultGTX.objSplineINT.Name_Component)
                    Case SplineCreateInCAD.Internal_only
                        CreateActiveComponent(DefaultGTX.objSplineINT, DefaultGTX.objAPSplineINT, DefaultGTX.objSplineINT.Name_Component)
                    Case SplineCreateInCAD.External_only
                        CreateActiveComponent(DefaultGTX.objSplineEXT, DefaultGTX.objAPSplineEXT, DefaultGTX.objSplineEXT.Name_Component)
                    ' Tooth entities for either spline member are created from its AP object
                    ' alone.
                    Case SplineCreateInCAD.Internal_tooth_entities
                        CreateToothOnly(DefaultGTX.objAPSplineINT)
                    Case SplineCreateInCAD.External_tooth_entities
                        CreateToothOnly(DefaultGTX.objAPSplineEXT)
                End Select
                Default1.CreatingNewComponent = False
                frmGearTrax.colGearsRedo()
            ' The cycloidal branch neither sets CreatingNewComponent to True nor sets
            ' blnCreateActiveModel. It still resets the flag to False at the end.
            Case "btnCycloidalCreateInCAD"
                colGears.Clear()      'this clears out the collection of any gears created earlier - not really needed in the beginning
                colGears.Add(DefaultGTX.objCycloidalSet)       'these add the gears added just above to the collection to be passed to CreateComponent subroutine
                Select Case CType([Enum].Parse(GetType(CycloidalCreation), Replace(Module1.cboCycloidalCreateInCAD.Text, " ", "_")), CycloidalCreation)
                    Case CycloidalCreation.Models_and_Assembly
                        Dim ReturnValue As DialogResult
                        Dim strAssemblyFilename As String = Replace(Default1.objAssemblyGearTeq.Name_Assembly, ".gtx", "")
                        ' Part file names depend on the set type. A pin set uses "Pins" and
                        ' "Lobes" suffixes and a dual cycloidal set uses "EXT" and "INT". Any
                        ' other Type_of_Set value matches neither branch, so Models_and_Assembly
                        ' then creates nothing.
                        If DefaultGTX.objCycloidalSet.Type_of_Set = CycloidalSet.TypeOfSet.Cycloidal_Pins Then
                            Dim strPinsFile As String
                            Dim strLobesFile As String
                            Dim strAssyFile As String
                            If Default1.objAssemblyGearTeq.Path_Assembly = "" Then
                                ' For a component named "Cyc1" this gives MyDocuments\Cyc1Pins
                                ' plus strPartExtension, which is the name checked for
                                ' overwriting.
                                strPinsFile = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\" & DefaultGTX.objCycloidalSet.Name_Component & "Pins" & strPartExtension
                                strLobesFile = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\" & DefaultGTX.objCycloidalSet.Name_Component & "Lobes" & strPartExtension
                                strAssyFile = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\" & strAssemblyFilename & strAssemblyExtension
                            Else
                                strPinsFile = Default1.objAssemblyGearTeq.Path_Assembly & DefaultGTX.objCycloidalSet.Name_Component & "Pins" & strPartExtension
                                strLobesFile = Default1.objAssemblyGearTeq.Path_Assembly & DefaultGTX.objCycloidalSet.Name_Component & "Lobes" & strPartExtension
                                strAssyFile = Default1.objAssemblyGearTeq.strAssyPath & strAssemblyFilename & strAssemblyExtension
                            End If
                            ' The overwrite list is built exactly as in the spur branch: existing
                            ' files are indented and joined by newlines, and an empty result skips
                            ' the prompt.
                            Dim strDoesFileExist As String = ""                        'test for the files to be saved over
                            If DetermineIfFileExists(strPinsFile) Then
                                strDoesFileExist = "  " & strPinsFile
                            End If
                            If DetermineIfFileExists(strLobesFile) Then
                                If strDoesFileExist = "" Then strDoesFileExist = "  " & strLobesFile Else strDoesFileExist = strDoesFileExist & vbNewLine & "  " & strLobesFile
                            End If
                            If DetermineIfFileExists(strAssyFile) Then
                                If strDoesFileExist = "" Then strDoesFileExist = "  " & strAssyFile Else strDoesFileExist = strDoesFileExist & vbNewLine & "  " & strAssyFile
                            End If
                            If strDoesFileExist = "" Then
                                CreateAll(Default1.objAssemblyGearTeq.strAssyPath, strAssemblyFilename)
                            Else
                                strDoesFileExist = "The following file(s) will be overwritten:" & vbNewLine & strDoesFileExist & vbNewLine & "Press OK to continue."
                                ReturnValue = MessageBox.Show(strDoesFileExist, "GearTrax", MessageBoxButtons.OKCancel)
                                If ReturnValue = DialogResult.OK Then CreateAll(Default1.objAssemblyGearTeq.strAssyPath, strAssemblyFilename)
                            End If
                        ElseIf DefaultGTX.objCycloidalSet.Type_of_Set = CycloidalSet.TypeOfSet.Dual_Cycloidal Then
                            ' A dual cycloidal set repeats the pin-set logic with the internal and
                            ' external part names in place of pins and lobes.
                            Dim strExternalFile As String
                            Dim strInternalFile As String
                            Dim strAssyFile As String
                            If Default1.objAssemblyGearTeq.Path_Assembly = "" Then
                                strExternalFile = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\" & DefaultGTX.objCycloidalSet.Name_Component & "EXT" & strPartExtension
                                strInternalFile = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\" & DefaultGTX.objCycloidalSet.Name_Component & "INT" & strPartExtension
                                strAssyFile = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\" & strAssemblyFilename & strAssemblyExtension
                            Else
                                strExternalFile = Default1.objAssemblyGearTeq.Path_Assembly & DefaultGTX.objCycloidalSet.Name_Component & "EXT" & strPartExtension
                                strInternalFile = Default1.objAssemblyGearTeq.Path_Assembly & DefaultGTX.objCycloidalSet.Name_Component & "INT" & strPartExtension
                                strAssyFile = Default1.objAssemblyGearTeq.strAssyPath & strAssemblyFilename & strAssemblyExtension
                            End If
                            Dim strDoesFileExist As String = ""                        'test for the files to be saved over
                            If DetermineIfFileExists(strExternalFile) Then
                                strDoesFileExist = "  " & strExternalFile
                            End If
                            If DetermineIfFileExists(strInternalFile) Then
                                If strDoesFileExist = "" Then strDoesFileExist = "  " & strInternalFile Else strDoesFileExist = strDoesFileExist & vbNewLine & "  " & strInternalFile
                            End If
                            If DetermineIfFileExists(strAssyFile) Then
                                If strDoesFileExist = "" Then strDoesFileExist = "  " & strAssyFile Else strDoesFileExist = strDoesFileExist & vbNewLine & "  " & strAssyFile
                            End If
                            If strDoesFileExist = "" Then
                                CreateAll(Default1.objAssemblyGearTeq.strAssyPath, strAssemblyFilename)
                            Else
                                strDoesFileExist = "The following file(s) will be overwritten:" & vbNewLine & strDoesFileExist & vbNewLine & "Press OK to continue."
                                ReturnValue = MessageBox.Show(strDoesFileExist, "GearTrax", MessageBoxButtons.OKCancel)
                                If ReturnValue = DialogResult.OK Then CreateAll(Default1.objAssemblyGearTeq.strAssyPath, strAssemblyFilename)
                            End If
                        End If
                    ' Every option other than Models_and_Assembly builds the single cycloidal
                    ' component.
                    Case Else
                        CreateActiveComponent(DefaultGTX.objCycloidalSet, DefaultGTX.objAPCycloidal, DefaultGTX.objCycloidalSet.Name_Component)
                End Select
                Default1.CreatingNewComponent = False
                frmGearTrax.colGearsRedo()
            Case "btnEllipticalCreateInCAD"
                Default1.CreatingNewComponent = True
                blnCreateActiveModel = True
                colGears.Clear()      'this clears out the collection of any gears created earlier - not really needed in the beginning
                colGears.Add(DefaultGTX.objEllipticalGear) 'these add the gears added just above to the collection to be passed to CreateComponent subroutine
                ' The elliptical branch reads the choice from the gear's Create_in_CAD property
                ' instead of parsing combo text, so no parse exception is possible here. Values
                ' other than the two handled cases create nothing.
                Select Case DefaultGTX.objEllipticalGear.Create_in_CAD
                    Case EllipticalCreation.Models_and_Assembly
                        ' ReturnValue starts as OK but is read only after MessageBox.Show assigns
                        ' it, so the initial value has no effect on whether CreateAll runs.
                        Dim ReturnValue As DialogResult = DialogResult.OK
                        Dim strAssemblyFilename As String = Replace(Default1.objAssemblyGearTeq.Name_Assembly, ".gtx", "")
                        Dim strGearFile As String
                        Dim strAssyFile As String
                        If Default1.objAssemblyGearTeq.Path_Assembly = "" Then
                            strGearFile = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\" & DefaultGTX.objEllipticalGear.Name_Component & strPartExtension
                            strAssyFile = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\" & strAssemblyFilename & strAssemblyExtension
                        Else
                            strGearFile = Default1.objAssemblyGearTeq.Path_Assembly & DefaultGTX.objEllipticalGear.Name_Component & strPartExtension
                            strAssyFile = Default1.objAssemblyGearTeq.strAssyPath & strAssemblyFilename & strAssemblyExtension
                        End If
                        ' Only two files are checked because the elliptical assembly has a single
                        ' part file plus the assembly file.
                        Dim strDoesFileExist As String = ""                        'test for the files to be saved over
                        If DetermineIfFileExists(strGearFile) Then
                            strDoesFileExist = "  " & strGearFile
                        End If
                        If DetermineIfFileExists(strAssyFile) Then
                            If strDoesFileExist = "" Then strDoesFileExist = "  " & strAssyFile Else strDoesFileExist = strDoesFileExist & vbNewLine & "  " & strAssyFile
                        End If
                        If strDoesFileExist = "" Then
                            CreateAll(Default1.objAssemblyGearTeq.strAssyPath, strAssemblyFilename)
                        Else
                            strDoesFileExist = "The following file(s) will be overwritten:" & vbNewLine & strDoesFileExist & vbNewLine & "Press OK to continue."
                            ReturnValue = MessageBox.Show(strDoesFileExist, "GearTrax", MessageBoxButtons.OKCancel)
                            If ReturnValue = DialogResult.OK Then CreateAll(Default1.objAssemblyGearTeq.strAssyPath, strAssemblyFilename)
                        End If

                    Case EllipticalCreation.Gear
                        CreateActiveComponent(DefaultGTX.objEllipticalGear, DefaultGTX.objAPElliptical1, DefaultGTX.objEllipticalGear.Name_Component)
                End Select
                ' Here colGearsRedo runs before CreatingNewComponent is reset, so it still sees
                ' the flag as True, the reverse of the order used in the other branches.
                frmGearTrax.colGearsRedo()
                Default1.CreatingNewComponent = False

        End Select
    End Sub

    ''' <summary>
    ''' Collapsing always clears the expansion state. Only the first tab (index 0) shifts its
    ''' controls back, and other tab indexes skip the shift but still reset everything below.
    ''' </summary>
    Private Sub Retract()
        'this procedure is entered whenever the user collapses a command set

        Select Case tabGearTraxSelectedIndex
            Case 0
                ShiftControlsLeft(colControlsSpur, True)
        End Select
        ' Clearing the collection and IsExpanded together keeps the two in step, so a later
        ' expansion starts from an empty set of revealed controls.
        colExpandedCollection.Clear()      'The collection containing the controls for the revealed portion is cleared
        IsExpanded = False      'this is set to false to indicate the commands have been collapsed
        ' Every spur sub-panel flag is cleared, so none of those panels is treated as active after
        ' the collapse.
        blnSpurActiveCAD = False
        blnSpurActivePlanet = False
        blnSpurActiveHub = False
        blnSpurActiveBalance = False
        blnSpurActiveInspect = False
        blnSpurActiveSizing = False
        blnSpurActiveOptions = False
        ' The literal "nothing" is the string used here to mean that no expansion button is
        ' recorded as last pressed.
        btnLastExpansionButtonPushed = "nothing"
        ' The form returns to a fixed width of 800 and the data grid is hidden and disabled,
        ' matching the collapsed layout.
        Me.Width = 800
        grdData.Visible = False
        grdData.Enabled = False
        frmSizingIsHandleCreated = False
        ' Both spline objects are set back to NotCreatingGoNoGo on every collapse, so a gauge
        ' setting chosen in an expanded panel does not persist past it.
        objSplineINT.Spline_Gages_INT = SplineInternal.CADCreatingGoNoGo.NotCreatingGoNoGo
        objSplineEXT.Spline_Gages_EXT = SplineExternal.CADCreatingGoNoGo.NotCreatingGoNoGo
    End Sub


End Class
