' Reads gear-design values from the configuration custom properties of the active SOLIDWORKS part
' and loads them into the module's shared design objects: a spur/helical pair, a bevel pair, a
' sprocket, a toothed-belt pulley, a V-belt pulley, a worm set or a spline pair. LinkGTX first
' attaches to SOLIDWORKS and rejects anything that is not a part. Parts that carry the older
' "GearTrax Build" property are handed to LinkLegacyGTX. Otherwise "ProductType" selects one
' branch, and that branch reads its properties into one shared strVal buffer and converts them.
' For paired products, properties prefixed "mg" belong to the other member of the pair.
#Region "Imports"
#End Region

Partial Module CadRoutines

#Region "Link to CAD document"

    ''' <summary>
    ''' Returns the part's InternalID property when a known product branch finishes. Returns
    ''' LinkLegacyGTX's result for legacy parts. Returns "" from each early exit shown. Enum.Parse
    ''' calls outside the two Try blocks are not caught here, so an empty or misspelled enumerated
    ''' property ends the function with an ArgumentException, and the objects keep whatever was
    ''' assigned before that read.
    ''' </summary>
    Function LinkGTX() As String

#Region "Declarations"

        ' When True, the SOLIDWORKS setup block is skipped, so objCadPart must already hold a part
        ' document. The message for an empty ProductType is also suppressed. The assignment inside
        ' the function body resets this flag to False on every call.
        Dim TestingCad As Boolean
        ' These strings are one pair of buffers reused for every property read. Each value is
        ' converted or copied right after its GetCustomInfoByActiveConfig call, because the next
        ' read overwrites strVal.
        Dim strVal As String = ""
        Dim strResolvedVal As String = ""
        Dim strTypeName As String = ""
        Dim strDatabaseID As String = ""

        ' Holds the InternalID read before ProductType is examined. It becomes the return value
        ' only if the Select Case reaches its end without an early Return.
        Dim strLinkedID As String

        Dim blnConvertFlag As Boolean
        Dim dblMultipler As Double
        ' Despite its name this is a Double. It is the shared output of the Extract*Value helpers,
        ' and each result is stored into a design object before the next extraction reuses it.
        Dim slngValue As Double
        Dim DefaultUnits As Double = 1000
#End Region

#Region "YouAreAuthoring GearTrax under a Debugger"
' With this False, every call runs the SOLIDWORKS setup below. Set it True only when objCadPart is
' prepared some other way.
TestingCad = False
#End Region

#Region "Setup CAD"
        ' The setup must finish before any property read, because every
        ' GetCustomInfoByActiveConfig call below takes objCadPart.
        If TestingCad = False Then 'Set TestingCad above as True when authoring under a debugger.

            'get Sldworks.
            objCAD = GetCAD()
            objCAD.Visible = True

            'Get the active document
            objCadPart = objCAD.ActiveDoc

            ' ActiveDoc gives Nothing when no document is open, and TypeOf Nothing Is PartDoc is
            ' False. So an empty session, an assembly and a drawing all get this message and an
            ' empty result.
            If TypeOf objCadPart Is SldWorks.PartDoc = False Then
                MsgBox("The active SOLIDWORKS document must be a part file to retrieve the data.")
                Return ""
            End If


            'GET LEGACY LINK
            Dim strLinkLegacy As String = objCadPart.CustomInfo("GearTrax Build")
            ' A non-empty document-level "GearTrax Build" value marks a part linked in the legacy
            ' form. LinkLegacyGTX(False) then does all the work, and none of the
            ' configuration-based reads below run.
            If strLinkLegacy <> ("") Then
                Return LinkLegacyGTX(False)
            End If


            ' Get Configuration Manager
            swConfigMgr = objCadPart.ConfigurationManager
            ' Properties are read per configuration. In a part with several configurations, only
            ' the values of whichever configuration is active at call time are linked.
            swConfig = swConfigMgr.ActiveConfiguration

            'Setup Reference
            Try
                ' Get the custom property manager for the configuration
                objCustPropMgr = swConfig.CustomPropertyManager

            Catch ex As Exception
                ' If ActiveConfiguration gave Nothing or the manager cannot be obtained, the
                ' exception is reported and the function returns "" before any property is read.
                ' DefaultDesktopOnly shows the box on the active desktop, even though no form of
                ' this program owns it.
                MessageBox.Show("Error starting the CustomPropertyManager.",
                        "GearTrax", MessageBoxButtons.OK, MessageBoxIcon.Warning,
                        MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                Return ""
            End Try

        End If
#End Region

#Region "READ CAD PROPERTIES INTO GEARTRAX"

        'Internal ID
        GetCustomInfoByActiveConfig(objCadPart, "InternalID", strVal, strResolvedVal)
        ' Copied at once because the ProductType read that follows reuses strVal.
        strLinkedID = strVal
        ' True when the active part is the second member of a pair (objSpurGear2 or objBevel02).
        ' Unprefixed properties then describe that object and "mg" properties describe the first;
        ' when False the routing swaps. Only the Spur/Helical and Bevel branches use this flag.
        Dim bolType As Boolean

        'Get Type used to Determine what is supposed to be linked
        GetCustomInfoByActiveConfig(objCadPart, "ProductType", strVal, strResolvedVal)

        ' Case labels are matched exactly and case-sensitively. "spur/helical" or a trailing space
        ' falls to Case Else, while an empty or absent value reaches Case "".
        Select Case strVal

            ' Fills objSpurGear1 and objSpurGear2 as one meshing pair. Values common to the pair
            ' are written to both objects, and per-gear values are routed by bolType.
            Case "Spur/Helical"
                'Determine units
                GetCustomInfoByActiveConfig(objCadPart, "Pitch Diameter", strVal, strResolvedVal)
                ' Units are inferred from the unit text of the pitch diameter. "50.8in" contains
                ' "in" and gives Inches; "50.8mm" gives Metric. InStr is case-sensitive here, so
                ' "50.8IN" would be treated as metric. Both gears receive the same Units, which
                ' lets later calls pass objSpurGear2.Units for either gear.
                If InStr(strVal, "in") <> 0 Then
                    'Inches
                    DefaultUnits = 39.37007874015748
                    objSpurGear2.Units = ciUnits.Inches
                    objSpurGear1.Units = ciUnits.Inches
                Else
                    'Assume Metric
                    DefaultUnits = 1000
                    objSpurGear2.Units = ciUnits.Metric
                    objSpurGear1.Units = ciUnits.Metric
                End If

                'Retrieve Data Information
                'ID : Get the Gear Information
                GetCustomInfoByActiveConfig(objCadPart, "Name", strVal, strResolvedVal)
                ' The test is case-sensitive. "Gear 02" sets bolType True, while "Pinion 01",
                ' "gear 02" and an empty name set it False.
                If InStr(strVal, "Gear") <> 0 Then
                    'ID : Gear 02
                    bolType = True 'Gear02
                Else
                    'ID : Pinion 01
                    bolType = False 'Pinion
                End If

                'Get Gear Standard
                GetCustomInfoByActiveConfig(objCadPart, "Gear Standard", strVal, strResolvedVal)
                'Turn to the Enumeration
                Dim Standard_En As Spur.Standards = [Enum].Parse(GetType(Spur.Standards), strVal)

                'Populate the Dimension Nomenclature Linking the Cad System with the GTX System.
                'Load Standard into GTX
                objSpurGear2.Gear_Standard = Standard_En
                ' Enum.Parse above matches the stored text against member names case-sensitively,
                ' and any numeric text against member values. Both gears get the same standard, so
                ' testing objSpurGear2.Gear_Standard below decides the branch for the pair.
                ' Standards other than Custom_Coefficients and Free_Form read no coefficient or
                ' tooth-form properties in this function.
                objSpurGear1.Gear_Standard = Standard_En

                'Load Standard Dependent Values from CAD into GTX
                If objSpurGear2.Gear_Standard = Spur.Standards.Custom_Coefficients Then
                    'Required for all objects
                    'Addendum Modification Coeficient
                    GetCustomInfoByActiveConfig(objCadPart, "Coefficient Addendum", strVal, strResolvedVal)
                    ' The three coefficients are unitless, so ExtractSimpleValue is used with no
                    ' unit argument. Each coefficient and the pressure angle is shared by the pair
                    ' and written to both gears.
                    ExtractSimpleValue(strVal, slngValue, 6, blnConvertFlag)
                    objSpurGear2.dblAddendumCoef = slngValue
                    objSpurGear1.dblAddendumCoef = slngValue

                    'Clearance Factor
                    GetCustomInfoByActiveConfig(objCadPart, "Coefficient Clearance", strVal, strResolvedVal)
                    ExtractSimpleValue(strVal, slngValue, 6, blnConvertFlag)
                    objSpurGear2.dblClearanceCoef = slngValue
                    objSpurGear1.dblClearanceCoef = slngValue

                    'Fillet Factor
                    GetCustomInfoByActiveConfig(objCadPart, "Coefficient Fillet", strVal, strResolvedVal)
                    ExtractSimpleValue(strVal, slngValue, 6, blnConvertFlag)
                    objSpurGear2.dblFilletCoef = slngValue
                    objSpurGear1.dblFilletCoef = slngValue

                    'Get Pressure Angle
                    GetCustomInfoByActiveConfig(objCadPart, "Pressure Angle", strVal, strResolvedVal)
                    ' Angles go through ExtractDegreeValue rather than the linear extractor, so no
                    ' length unit is involved. The same angle is stored on both gears.
                    ExtractDegreeValue(strVal, slngValue, 4, blnConvertFlag)
                    objSpurGear2.dblPressureAngle = slngValue
                    objSpurGear1.dblPressureAngle = slngValue

                ElseIf objSpurGear2.Gear_Standard = Spur.Standards.Free_Form Then
                    'Pressure Angle
                    GetCustomInfoByActiveConfig(objCadPart, "Pressure Angle", strVal, strResolvedVal)
                    ' In Free_Form only the pressure angle is common to the pair. The addendum,
                    ' dedendum, normal tooth thickness, fillet radius and true-involute form
                    ' diameter are read separately for each gear below.
                    ExtractDegreeValue(strVal, slngValue, 4, blnConvertFlag)
                    objSpurGear2.dblPressureAngle = slngValue
                    objSpurGear1.dblPressureAngle = slngValue

                    ' Example: with the gear-2 part active, "Addendum" goes to objSpurGear2 and
                    ' "mgAddendum" to objSpurGear1. The Else branch reads the same ten properties
                    ' with the targets swapped.
                    If bolType = True Then  'Gear 02
                        'Pinion Working Depth
                        GetCustomInfoByActiveConfig(objCadPart, "Addendum", strVal, strResolvedVal)
                        ' Linear values are converted with objSpurGear2.Units. After unit
                        ' detection this equals objSpurGear1.Units, so the same argument is
                        ' correct for both gears throughout this branch.
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        objSpurGear2.dblAddendum = slngValue

                        GetCustomInfoByActiveConfig(objCadPart, "Dedendum", strVal, strResolvedVal)
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        objSpurGear2.dblDedendum = slngValue

                        ''Pinion Dimension Normal Thickness
                        GetCustomInfoByActiveConfig(objCadPart, "Tooth Thickness Normal", strVal, strResolvedVal)
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        objSpurGear2.dblToothThickness = slngValue

                        'Fillet
                        GetCustomInfoByActiveConfig(objCadPart, "Fillet Radius", strVal, strResolvedVal)
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        objSpurGear2.dblFilletRadius = slngValue

                        GetCustomInfoByActiveConfig(objCadPart, "Diameter True Involute Form", strVal, strResolvedVal)
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        objSpurGear2.dblFormDiameter = slngValue

                        'Pinion Working Depth
                        GetCustomInfoByActiveConfig(objCadPart, "mgAddendum", strVal, strResolvedVal)
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        ' The "mg" half writes into objSpurGear1 while still passing
                        ' objSpurGear2.Units. The two Units values were set together, so the
                        ' conversion matches.
                        objSpurGear1.dblAddendum = slngValue

                        GetCustomInfoByActiveConfig(objCadPart, "mgDedendum", strVal, strResolvedVal)
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        objSpurGear1.dblDedendum = slngValue

                        ''Pinion Dimension Normal Thickness
                        GetCustomInfoByActiveConfig(objCadPart, "mgTooth Thickness Normal", strVal, strResolvedVal)
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        objSpurGear1.dblToothThickness = slngValue

                        'Fillet
                        GetCustomInfoByActiveConfig(objCadPart, "mgFillet Radius", strVal, strResolvedVal)
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        objSpurGear1.dblFilletRadius = slngValue

                        GetCustomInfoByActiveConfig(objCadPart, "mgDiameter True Involute Form", strVal, strResolvedVal)
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        objSpurGear1.dblFormDiameter = slngValue

                    Else
                        ' Pinion active: the unprefixed tooth-form values belong to objSpurGear1,
                        ' and the "mg" values that follow belong to objSpurGear2.
                        GetCustomInfoByActiveConfig(objCadPart, "Addendum", strVal, strResolvedVal)
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        objSpurGear1.dblAddendum = slngValue

                        GetCustomInfoByActiveConfig(objCadPart, "Dedendum", strVal, strResolvedVal)
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        objSpurGear1.dblDedendum = slngValue

                        ''Pinion Dimension Normal Thickness
                        GetCustomInfoByActiveConfig(objCadPart, "Tooth Thickness Normal", strVal, strResolvedVal)
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        objSpurGear1.dblToothThickness = slngValue

                        'Fillet
                        GetCustomInfoByActiveConfig(objCadPart, "Fillet Radius", strVal, strResolvedVal)
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        objSpurGear1.dblFilletRadius = slngValue

                        GetCustomInfoByActiveConfig(objCadPart, "Diameter True Involute Form", strVal, strResolvedVal)
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        objSpurGear1.dblFormDiameter = slngValue

                        'Pinion Working Depth
                        GetCustomInfoByActiveConfig(objCadPart, "mgAddendum", strVal, strResolvedVal)
                        ' The mating values are the "mg" versions of the same five properties, now
                        ' stored on objSpurGear2.
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        objSpurGear2.dblAddendum = slngValue

                        GetCustomInfoByActiveConfig(objCadPart, "mgDedendum", strVal, strResolvedVal)
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        objSpurGear2.dblDedendum = slngValue

                        ''Pinion Dimension Normal Thickness
                        GetCustomInfoByActiveConfig(objCadPart, "mgTooth Thickness Normal", strVal, strResolvedVal)
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        objSpurGear2.dblToothThickness = slngValue

                        'Fillet
                        GetCustomInfoByActiveConfig(objCadPart, "mgFillet Radius", strVal, strResolvedVal)
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        objSpurGear2.dblFilletRadius = slngValue

                        GetCustomInfoByActiveConfig(objCadPart, "mgDiameter True Involute Form", strVal, strResolvedVal)
                        ExtractLinearValue(strVal, slngValue, 6, objSpurGear2.Units, blnConvertFlag)
                        objSpurGear2.dblFormDiameter = slngValue

                    End If
                End If


                'Normal Diametral Pitch.
                GetCustomInfoByActiveConfig(objCadPart, "Normal Diametral Pitch", strVal, strResolvedVal)
                ' Normal diametral pitch must match for gears that mesh, so one value is stored on
                ' both.
                ExtractSimpleValue(strVal, slngValue, 6, blnConvertFlag)
                objSpurGear2.dblNormalPitch = slngValue
                objSpurGear1.dblNormalPitch = slngValue

                ' Tooth counts are kept per gear. The active part's "Number of Teeth" goes to the
                ' object chosen by bolType, and "mgNumber of Teeth" goes to its mate.
                If bolType = True Then
                    'Get The Pinion Tooth Number
                    GetCustomInfoByActiveConfig(objCadPart, "Number of Teeth", strVal, strResolvedVal)
                    ' Val reads the leading number, so "24" or "24 teeth" gives 24. Empty or
                    ' non-numeric text gives 0 without raising an error, so a missing count
                    ' silently becomes 0.
                    objSpurGear2.intNumberOfTeeth = Val(strVal)

                    'Get the Gear Tooth Number.
                    GetCustomInfoByActiveConfig(objCadPart, "mgNumber of Teeth", strVal, strResolvedVal)
                    objSpurGear1.intNumberOfTeeth = Val(strVal)

                Else
                    'Get The Pinion Tooth Number
                    GetCustomInfoByActiveConfig(objCadPart, "Number of Teeth", strVal, strResolvedVal)
                    ' Pinion active: its own count goes to objSpurGear1, and the mating count read
                    ' next goes to objSpurGear2.
                    objSpurGear1.intNumberOfTeeth = Val(strVal)

                    'Get the Gear Tooth Number.
                    GetCustomInfoByActiveConfig(objCadPart, "mgNumber of Teeth", strVal, strResolvedVal)
                    objSpurGear2.intNumberOfTeeth = Val(strVal)

                End If

                'Helix Angle
                GetCustomInfoByActiveConfig(objCadPart, "Helix Angle", strVal, strResolvedVal)
                ' The helix angle magnitude is shared by both gears. Their opposite hands are set
                ' separately under Helix Direction below.
                ExtractDegreeValue(strVal, slngValue, 4, blnConvertFlag)
                objSpurGear2.dblHelicalAngle = slngValue
                objSpurGear1.dblHelicalAngle = slngValue

                'Backlash
                If bolType = True Then
                    GetCustomInfoByActiveConfig(objCadPart, "Backlash", strVal, strResolvedVal)
                    ' Backlash is stored per gear, converted with the shared unit setting.
                    ExtractLinearValue(strVal, slngValue, 4, objSpurGear2.Units, blnConvertFlag)
                    objSpurGear2.dblBacklash = slngValue

                    GetCustomInfoByActiveConfig(objCadPart, "mgBacklash", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objSpurGear2.Units, blnConvertFlag)
                    objSpurGear1.dblBacklash = slngValue
                Else
                    GetCustomInfoByActiveConfig(objCadPart, "Backlash", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objSpurGear2.Units, blnConvertFlag)
                    objSpurGear1.dblBacklash = slngValue

                    GetCustomInfoByActiveConfig(objCadPart, "mgBacklash", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objSpurGear2.Units, blnConvertFlag)
                    objSpurGear2.dblBacklash = slngValue

                End If

                'Full Fillet Radius True/False.
                GetCustomInfoByActiveConfig(objCadPart, "Full Fillet Radius", strVal, strResolvedVal)
                ' Only the exact text "True" selects Full_Fillet_Radius. "true", "Yes" or an empty
                ' value sets both gears to Hobbing.
                If strVal = "True" Then
                    objSpurGear1.Manufacturing_Method = Spur.ManufacturingMethod.Full_Fillet_Radius
                    objSpurGear2.Manufacturing_Method = Spur.ManufacturingMethod.Full_Fillet_Radius
                Else
                    objSpurGear1.Manufacturing_Method = Spur.ManufacturingMethod.Hobbing
                    objSpurGear2.Manufacturing_Method = Spur.ManufacturingMethod.Hobbing
                End If

                'Face Width
                If bolType = True Then
                    'Get the Face Width
                    GetCustomInfoByActiveConfig(objCadPart, "Face Width", strVal, strResolvedVal)
                    ' Face width may differ between the two gears, so each has its own property.
                    ExtractLinearValue(strVal, slngValue, 4, objSpurGear2.Units, blnConvertFlag)
                    objSpurGear2.dblFaceWidth = slngValue

                    'Get the Face Width
                    GetCustomInfoByActiveConfig(objCadPart, "mgFace Width", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objSpurGear2.Units, blnConvertFlag)
                    objSpurGear1.dblFaceWidth = slngValue
                Else
                    'Get the Face Width
                    GetCustomInfoByActiveConfig(objCadPart, "Face Width", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objSpurGear2.Units, blnConvertFlag)
                    objSpurGear1.dblFaceWidth = slngValue

                    'Get the Face Width
                    GetCustomInfoByActiveConfig(objCadPart, "mgFace Width", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objSpurGear2.Units, blnConvertFlag)
                    objSpurGear2.dblFaceWidth = slngValue

                End If

                'Pinion is external
                objSpurGear1.External_Internal_Rack = Spur.ExternalInternalRack.External

                ' objSpurGear1 was just fixed as External, so only objSpurGear2's type is read.
                ' With gear 2 active, "Gear Type" is parsed unconditionally and an empty value
                ' throws. With the pinion active, "mgGear Type" is applied only when non-empty;
                ' otherwise objSpurGear2 keeps the type it held before this call.
                If bolType = True Then
                    'Make the Gear an inline to the pinion
                    GetCustomInfoByActiveConfig(objCadPart, "Gear Type", strVal, strResolvedVal)
                    Dim Gear_Type_En As Spur.ExternalInternalRack = [Enum].Parse(GetType(Spur.ExternalInternalRack), strVal)
                    objSpurGear2.External_Internal_Rack = Gear_Type_En

                Else
                    'Make the Gear an inline to the pinion
                    GetCustomInfoByActiveConfig(objCadPart, "mgGear Type", strVal, strResolvedVal)
                    If strVal <> ("") Then
                        Dim mgGear_Type_En As Spur.ExternalInternalRack = [Enum].Parse(GetType(Spur.ExternalInternalRack), strVal)
                        objSpurGear2.External_Internal_Rack = mgGear_Type_En
                    End If

                End If

                'Get Establish Blank Diameter
                GetCustomInfoByActiveConfig(objCadPart, "BlankOD", strVal, strResolvedVal)
                ExtractLinearValue(strVal, slngValue, 4, objSpurGear2.Units, blnConvertFlag)
                ' The blank outside diameter is read from the active part's unprefixed property
                ' and stored on objSpurGear2.
                objSpurGear2.dblBlankOD = slngValue

                'Ratio Of long and Short Addendum
                If bolType = True Then
                    'Pinion Ratio.
                    GetCustomInfoByActiveConfig(objCadPart, "Addendum Modification Coefficient", strVal, strResolvedVal)
                    ' Addendum modification coefficients are unitless and kept per gear, so each
                    ' is read with ExtractSimpleValue from its own property.
                    ExtractSimpleValue(strVal, slngValue, 6, blnConvertFlag)
                    objSpurGear2.dblAddModCoef = slngValue

                    'Gear Ratio.
                    GetCustomInfoByActiveConfig(objCadPart, "mgAddendum Modification Coefficient", strVal, strResolvedVal)
                    ExtractSimpleValue(strVal, slngValue, 6, blnConvertFlag)
                    objSpurGear1.dblAddModCoef = slngValue

                Else
                    'Pinion Ratio.
                    GetCustomInfoByActiveConfig(objCadPart, "Addendum Modification Coefficient", strVal, strResolvedVal)
                    ExtractSimpleValue(strVal, slngValue, 6, blnConvertFlag)
                    objSpurGear1.dblAddModCoef = slngValue

                    'Gear Ratio. Standard
                    GetCustomInfoByActiveConfig(objCadPart, "mgAddendum Modification Coefficient", strVal, strResolvedVal)
                    ExtractSimpleValue(strVal, slngValue, 6, blnConvertFlag)
                    objSpurGear2.dblAddModCoef = slngValue

                End If

                'Topping Adjustment. 

                If bolType = True Then

                    ' Topping adjustment is a length kept per gear, routed the same way as
                    ' backlash.
                    GetCustomInfoByActiveConfig(objCadPart, "Topping Adjustment", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objSpurGear2.Units, blnConvertFlag)
                    objSpurGear2.dblToppingAdjustment = slngValue

                    GetCustomInfoByActiveConfig(objCadPart, "mgTopping Adjustment", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objSpurGear2.Units, blnConvertFlag)
                    objSpurGear1.dblToppingAdjustment = slngValue

                Else
                    GetCustomInfoByActiveConfig(objCadPart, "Topping Adjustment", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objSpurGear2.Units, blnConvertFlag)
                    objSpurGear1.dblToppingAdjustment = slngValue

                    GetCustomInfoByActiveConfig(objCadPart, "mgTopping Adjustment", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objSpurGear2.Units, blnConvertFlag)
                    objSpurGear2.dblToppingAdjustment = slngValue

                End If

                'Helix Direction
                GetCustomInfoByActiveConfig(objCadPart, "Helix Direction", strVal, strResolvedVal)

                ' Helix_En is always assigned by one path or the other: the parse when it
                ' succeeds, otherwise the fallback in the Catch block.
                Dim Helix_En As HelixDirection
                Try
                    ' The parse is case-sensitive, so "left_hand" or free text such as "Left"
                    ' fails. The fallback then compares upper-cased text: "left" contains "LEFT"
                    ' and gives Left_Hand, while "", "RH" or any other text gives Right_Hand.
                    Helix_En = [Enum].Parse(GetType(HelixDirection), strVal)

                Catch Ex As Exception 'If we had an issue reading and parsing that means that we should use this hard code.

                    If InStr(UCase(strVal), UCase("Left")) <> 0 Then
                        Helix_En = HelixDirection.Left_Hand
                    Else
                        Helix_En = HelixDirection.Right_Hand
                    End If

                End Try

                ' Meshing helical gears get opposite hands. If gear 2 is Right_Hand, the pinion
                ' becomes Left_Hand. Any other parsed member gives the pinion Right_Hand.
                If bolType = True Then
                    objSpurGear2.Helix_Direction = Helix_En
                    If Helix_En = HelixDirection.Right_Hand Then
                        objSpurGear1.Helix_Direction = HelixDirection.Left_Hand
                    Else
                        objSpurGear1.Helix_Direction = HelixDirection.Right_Hand
                    End If

                Else
                    ' Pinion active: its own hand comes from the property, and objSpurGear2 gets
                    ' the opposite by the same rule.
                    objSpurGear1.Helix_Direction = Helix_En
                    If Helix_En = HelixDirection.Right_Hand Then
                        objSpurGear2.Helix_Direction = HelixDirection.Left_Hand
                    Else
                        objSpurGear2.Helix_Direction = HelixDirection.Right_Hand
                    End If

                End If

                'AGMA Quality Class
                If bolType = True Then
                    ' AGMA class is read per gear from two properties. These parses are outside
                    ' any Try, so an empty class on either gear ends the function with an
                    ' exception.
                    GetCustomInfoByActiveConfig(objCadPart, "AGMA Quality Class", strVal, strResolvedVal)
                    Dim AGMA_En As Spur.AGMA = [Enum].Parse(GetType(Spur.AGMA), strVal)
                    objSpurGear2.AGMA_Class = AGMA_En

                    GetCustomInfoByActiveConfig(objCadPart, "mgAGMA Quality Class", strVal, strResolvedVal)
                    AGMA_En = [Enum].Parse(GetType(Spur.AGMA), strVal)
                    objSpurGear1.AGMA_Class = AGMA_En
                Else
                    GetCustomInfoByActiveConfig(objCadPart, "AGMA Quality Class", strVal, strResolvedVal)
                    Dim AGMA_En As Spur.AGMA = [Enum].Parse(GetType(Spur.AGMA), strVal)
                    objSpurGear1.AGMA_Class = AGMA_En

                    GetCustomInfoByActiveConfig(objCadPart, "mgAGMA Quality Class", strVal, strResolvedVal)
                    AGMA_En = [Enum].Parse(GetType(Spur.AGMA), strVal)
                    objSpurGear2.AGMA_Class = AGMA_En

                End If

                'Code Tooth Thickness
                If bolType = True Then
                    GetCustomInfoByActiveConfig(objCadPart, "Code Tooth Thickness", strVal, strResolvedVal)
                    ' Tooth thickness codes are parsed per gear in the same way, and an unmatched
                    ' code is not caught.
                    Dim Tooth_Thickness_En As Spur.ToothThicknessCode = [Enum].Parse(GetType(Spur.ToothThicknessCode), strVal)
                    objSpurGear2.Code_Tooth_Thickness = Tooth_Thickness_En

                    GetCustomInfoByActiveConfig(objCadPart, "mgCode Tooth Thickness", strVal, strResolvedVal)
                    Tooth_Thickness_En = [Enum].Parse(GetType(Spur.ToothThicknessCode), strVal)
                    objSpurGear1.Code_Tooth_Thickness = Tooth_Thickness_En

                Else
                    GetCustomInfoByActiveConfig(objCadPart, "Code Tooth Thickness", strVal, strResolvedVal)
                    Dim Tooth_Thickness_En As Spur.ToothThicknessCode = [Enum].Parse(GetType(Spur.ToothThicknessCode), strVal)
                    objSpurGear1.Code_Tooth_Thickness = Tooth_Thickness_En

                    GetCustomInfoByActiveConfig(objCadPart, "mgCode Tooth Thickness", strVal, strResolvedVal)
                    Tooth_Thickness_En = [Enum].Parse(GetType(Spur.ToothThicknessCode), strVal)
                    objSpurGear2.Code_Tooth_Thickness = Tooth_Thickness_En

                End If

                'Gear Tooth Quality
                If bolType = True Then
                    GetCustomInfoByActiveConfig(objCadPart, "Gear Tooth Quality", strVal, strResolvedVal)
                    ' Tooth quality uses the Spur.DIN enumeration and is routed per gear like the
                    ' AGMA class.
                    Dim DIN_En As Spur.DIN = [Enum].Parse(GetType(Spur.DIN), strVal)
                    objSpurGear2.Gear_Tooth_Quality = DIN_En

                    GetCustomInfoByActiveConfig(objCadPart, "mgGear Tooth Quality", strVal, strResolvedVal)
                    DIN_En = [Enum].Parse(GetType(Spur.DIN), strVal)
                    objSpurGear1.Gear_Tooth_Quality = DIN_En

                Else
                    GetCustomInfoByActiveConfig(objCadPart, "Gear Tooth Quality", strVal, strResolvedVal)
                    Dim DIN_En As Spur.DIN = [Enum].Parse(GetType(Spur.DIN), strVal)
                    objSpurGear1.Gear_Tooth_Quality = DIN_En

                    GetCustomInfoByActiveConfig(objCadPart, "mgGear Tooth Quality", strVal, strResolvedVal)
                    DIN_En = [Enum].Parse(GetType(Spur.DIN), strVal)
                    objSpurGear2.Gear_Tooth_Quality = DIN_En

                End If

                'Series Allowance
                If bolType = True Then
                    GetCustomInfoByActiveConfig(objCadPart, "Series Allowance", strVal, strResolvedVal)
                    ' The allowance series is parsed per gear, with the same case-sensitive
                    ' matching as the other enumerated values.
                    Dim DIN_Allowance_Series_En As Spur.DINAllowanceSeries = [Enum].Parse(GetType(Spur.DINAllowanceSeries), strVal)
                    objSpurGear2.Series_Allowance = DIN_Allowance_Series_En

                    GetCustomInfoByActiveConfig(objCadPart, "mgSeries Allowance", strVal, strResolvedVal)
                    DIN_Allowance_Series_En = [Enum].Parse(GetType(Spur.DINAllowanceSeries), strVal)
                    objSpurGear1.Series_Allowance = DIN_Allowance_Series_En

                Else
                    GetCustomInfoByActiveConfig(objCadPart, "Series Allowance", strVal, strResolvedVal)
                    Dim DIN_Allowance_Series_En As Spur.DINAllowanceSeries = [Enum].Parse(GetType(Spur.DINAllowanceSeries), strVal)
                    objSpurGear1.Series_Allowance = DIN_Allowance_Series_En

                    GetCustomInfoByActiveConfig(objCadPart, "mgSeries Allowance", strVal, strResolvedVal)
                    DIN_Allowance_Series_En = [Enum].Parse(GetType(Spur.DINAllowanceSeries), strVal)
                    objSpurGear2.Series_Allowance = DIN_Allowance_Series_En

                End If

                'Series Tolerance
                If bolType = True Then
                    GetCustomInfoByActiveConfig(objCadPart, "Series Tolerance", strVal, strResolvedVal)
                    ' The tolerance series is stored as raw text with no parsing, so any string,
                    ' including an empty one, is accepted.
                    objSpurGear2.Series_Tolerance = strVal

                    GetCustomInfoByActiveConfig(objCadPart, "mgSeries Tolerance", strVal, strResolvedVal)
                    objSpurGear1.Series_Tolerance = strVal

                Else
                    GetCustomInfoByActiveConfig(objCadPart, "Series Tolerance", strVal, strResolvedVal)
                    objSpurGear1.Series_Tolerance = strVal

                    GetCustomInfoByActiveConfig(objCadPart, "mgSeries Tolerance", strVal, strResolvedVal)
                    objSpurGear2.Series_Tolerance = strVal

                End If

                'Hob Protrusion
                If bolType = True Then
                    GetCustomInfoByActiveConfig(objCadPart, "Hob Protuberance", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objSpurGear2.Units, blnConvertFlag)
                    ' Hob protuberance is a length per gear, converted with the shared unit
                    ' setting.
                    objSpurGear2.dblHobProtuberance = slngValue

                    GetCustomInfoByActiveConfig(objCadPart, "mgHob Protuberance", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objSpurGear2.Units, blnConvertFlag)
                    objSpurGear1.dblHobProtuberance = slngValue

                Else
                    GetCustomInfoByActiveConfig(objCadPart, "Hob Protuberance", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objSpurGear2.Units, blnConvertFlag)
                    objSpurGear1.dblHobProtuberance = slngValue

                    GetCustomInfoByActiveConfig(objCadPart, "mgHob Protuberance", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objSpurGear2.Units, blnConvertFlag)
                    objSpurGear2.dblHobProtuberance = slngValue
                End If


                'Crowning Type
                Try
                    ' Only the active part's gear gets a crowning type; the mate is left as it
                    ' was. A failed read or parse is caught, and that gear is set to Crowning.None
                    ' instead.
                    GetCustomInfoByActiveConfig(objCadPart, "Crowning Type", strVal, strResolvedVal)
                    Dim Crowning_Type_En As Spur.Crowning = [Enum].Parse(GetType(Spur.Crowning), strVal)
                    If bolType = True Then
                        objSpurGear2.Crowning_Type = Crowning_Type_En
                    Else
                        objSpurGear1.Crowning_Type = Crowning_Type_En
                    End If

                Catch ex As Exception
                    If bolType = True Then
                        objSpurGear2.Crowning_Type = Spur.Crowning.None
                    Else
                        objSpurGear1.Crowning_Type = Spur.Crowning.None
                    End If


                End Try


                'Crowning Drop
                GetCustomInfoByActiveConfig(objCadPart, "Crowning Drop", strVal, strResolvedVal)
                ' Crowning drop, like the crowning type, is stored only on the gear chosen by
                ' bolType.
                ExtractLinearValue(strVal, slngValue, 4, objSpurGear2.Units, blnConvertFlag)
                If bolType = True Then
                    objSpurGear2.dblCrowningDrop = slngValue
                Else
                    objSpurGear1.dblCrowningDrop = slngValue
                End If

                'Get the number of crowning sketches
                GetCustomInfoByActiveConfig(objCadPart, "Crowning_Sketches", strVal, strResolvedVal)
                ExtractSimpleValue(strVal, slngValue, 4, blnConvertFlag)
                If bolType = True Then
                    ' The Double from ExtractSimpleValue is converted to an Integer using VB's
                    ' round-half-to-even rule. So 2.5 becomes 2 and 3.5 becomes 4.
                    objSpurGear2.intNumOfSketches = slngValue
                Else
                    objSpurGear1.intNumOfSketches = slngValue
                End If

                'Center Distance Extension
                'Get the Center Distance Extension
                GetCustomInfoByActiveConfig(objCadPart, "Center Distance Extension", strVal, strResolvedVal)
                ExtractLinearValue(strVal, slngValue, 4, objSpurGear2.Units, blnConvertFlag)
                ' The center distance extension is stored on objAPSpurGear2, not on either gear
                ' object.
                objAPSpurGear2.dblCenterDistanceExtension = slngValue

            ' Fills objBevel01 and objBevel02 as a pair. dblValue is local to this Case and
            ' carries the web thickness results.
            Case "Bevel"
                Dim dblValue As Double
                'Determine units
                GetCustomInfoByActiveConfig(objCadPart, "Pitch Diameter", strVal, strResolvedVal)
                ' Units are inferred from the pitch diameter text as in the spur branch, and both
                ' bevel objects get the same Units.
                If InStr(strVal, "in") <> 0 Then
                    'Inches
                    DefaultUnits = 39.37007874015748
                    objBevel01.Units = ciUnits.Inches
                    objBevel02.Units = ciUnits.Inches
                Else
                    'Assume Metric
                    DefaultUnits = 1000
                    objBevel01.Units = ciUnits.Metric
                    objBevel02.Units = ciUnits.Metric
                End If

                'Retrieve Data Information
                'ID : Get the Gear Information
                GetCustomInfoByActiveConfig(objCadPart, "Name", strVal, strResolvedVal)
                ' Pair membership here is tested by "02" in the name rather than "Gear". For
                ' example, "Bevel 02" sets bolType True and "Bevel 01" sets it False.
                If InStr(strVal, "02") <> 0 Then
                    'ID : Gear 02
                    bolType = True 'Gear02
                Else
                    'ID : Pinion 01
                    bolType = False 'Pinion
                End If

                'Gear Type
                GetCustomInfoByActiveConfig(objCadPart, "Bevel Type", strVal, strResolvedVal)
                ' Bevel type and manufacturing method are common to the pair and written to both
                ' objects. An unmatched value throws out of the function.
                Dim Type_En As Bevel.BevelType = [Enum].Parse(GetType(Bevel.BevelType), strVal)
                objBevel01.Bevel_Type = Type_En
                objBevel02.Bevel_Type = Type_En

                'Manufacturing Method
                GetCustomInfoByActiveConfig(objCadPart, "Manufacturing Method", strVal, strResolvedVal)
                Dim Manufacturing_Method_En As Bevel.ManuFacturingMethod = [Enum].Parse(GetType(Bevel.ManuFacturingMethod), strVal)
                objBevel01.Manufacturing_Method = Manufacturing_Method_En
                objBevel02.Manufacturing_Method = Manufacturing_Method_En

                ''Get Pressure Angle
                GetCustomInfoByActiveConfig(objCadPart, "Pressure Angle", strVal, strResolvedVal)
                ExtractDegreeValue(strVal, slngValue, 4, blnConvertFlag)
                objBevel01.dblPressureAngle = slngValue
                objBevel02.dblPressureAngle = slngValue

                'Hand of Spiral
                GetCustomInfoByActiveConfig(objCadPart, "Hand of Spiral, Pinion", strVal, strResolvedVal)
                ' This property always describes the pinion, whichever part is active, so it goes
                ' straight to objBevel01. objBevel02 gets the opposite: Left_hand gives
                ' Right_Hand, and any other member gives Left_hand.
                Dim Spiral_En As Bevel.SpiralDirection = [Enum].Parse(GetType(Bevel.SpiralDirection), strVal)
                objBevel01.Spiral_Direction = Spiral_En
                If Spiral_En = Bevel.SpiralDirection.Left_hand Then
                    objBevel02.Spiral_Direction = Bevel.SpiralDirection.Right_Hand
                Else
                    objBevel02.Spiral_Direction = Bevel.SpiralDirection.Left_hand
                End If

                ' Tooth counts are routed per member by bolType: the active part's count goes to
                ' its own object, and the "mg" count goes to the other.
                If bolType = True Then
                    ' Number of Teeth
                    GetCustomInfoByActiveConfig(objCadPart, "Number of Teeth", strVal, strResolvedVal)
                    objBevel02.intNumberOfTeeth = Val(strVal)

                    'Mating Gear Number of Teeth
                    GetCustomInfoByActiveConfig(objCadPart, "mgNumber of Teeth", strVal, strResolvedVal)
                    objBevel01.intNumberOfTeeth = Val(strVal)
                Else
                    ' Number of Teeth
                    GetCustomInfoByActiveConfig(objCadPart, "Number of Teeth", strVal, strResolvedVal)
                    objBevel01.intNumberOfTeeth = Val(strVal)

                    'Gear Number of Teeth
                    GetCustomInfoByActiveConfig(objCadPart, "mgNumber of Teeth", strVal, strResolvedVal)
                    objBevel02.intNumberOfTeeth = Val(strVal)

                End If

                'Diametral Pitch
                GetCustomInfoByActiveConfig(objCadPart, "Diametral Pitch", strVal, strResolvedVal)
                ' Diametral pitch is shared, so one unitless value is written to both bevel
                ' members.
                ExtractSimpleValue(strVal, slngValue, 6, blnConvertFlag)
                objBevel01.dblDiametralPitch = slngValue
                objBevel02.dblDiametralPitch = slngValue

                'Get Bevel Web Dimension
                If bolType = True Then

                    'Web Thickness
                    GetCustomInfoByActiveConfig(objCadPart, "Web Thickness", strVal, strResolvedVal)
                    ' Unit text is taken as the last two characters of the stored value. "6.35mm"
                    ' passes "mm" and "0.25in" passes "in", while a trailing space would pass "m "
                    ' or "n ". Strings.Right returns the whole string when it is shorter than two
                    ' characters.
                    ExtractLinearValue(strVal, dblValue, 4, Strings.Right(strVal, 2), blnConvertFlag)
                    objBevel02.dblWeb = dblValue

                    'Mating Gear Web Thickness
                    GetCustomInfoByActiveConfig(objCadPart, "mgWeb Thickness", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, dblValue, 4, Strings.Right(strVal, 2), blnConvertFlag)
                    objBevel01.dblWeb = dblValue

                Else

                    'Web Thickness
                    GetCustomInfoByActiveConfig(objCadPart, "Web Thickness", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, dblValue, 4, Strings.Right(strVal, 2), blnConvertFlag)
                    objBevel01.dblWeb = dblValue

                    'Mating Gear Web Thickness
                    GetCustomInfoByActiveConfig(objCadPart, "mgWeb Thickness", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, dblValue, 4, Strings.Right(strVal, 2), blnConvertFlag)
                    objBevel02.dblWeb = dblValue

                End If

                ''Get Spiral Angle in Degree
                GetCustomInfoByActiveConfig(objCadPart, "Spiral Angle", strVal, strResolvedVal)
                ' The spiral angle is common to the pair and stored on both members.
                ExtractDegreeValue(strVal, slngValue, 4, blnConvertFlag)
                objBevel01.dblSpiralAngle = slngValue
                objBevel02.dblSpiralAngle = slngValue

                ''Get K Factor
                GetCustomInfoByActiveConfig(objCadPart, "K Factor", strVal, strResolvedVal)
                ExtractSimpleValue(strVal, slngValue, 6, blnConvertFlag)
                ' The K factor is unitless and is stored on objBevel01 only.
                objBevel01.dblKFactor = slngValue

                'Face Width
                'Get Face Width
                If bolType = True Then
                    GetCustomInfoByActiveConfig(objCadPart, "Face Width", strVal, strResolvedVal)
                    ' Bevel lengths pass objBevel02.Units, which was set together with
                    ' objBevel01.Units, so the conversion is the same for both targets.
                    ExtractLinearValue(strVal, slngValue, 4, objBevel02.Units, blnConvertFlag)
                    objBevel02.dblFaceWidth = slngValue

                    GetCustomInfoByActiveConfig(objCadPart, "mgFace Width", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objBevel02.Units, blnConvertFlag)
                    objBevel01.dblFaceWidth = slngValue

                Else
                    GetCustomInfoByActiveConfig(objCadPart, "Face Width", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objBevel02.Units, blnConvertFlag)
                    objBevel01.dblFaceWidth = slngValue

                    GetCustomInfoByActiveConfig(objCadPart, "mgFace Width", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objBevel02.Units, blnConvertFlag)
                    objBevel02.dblFaceWidth = slngValue

                End If

                'Backlash
                If bolType = True Then
                    ' The property names here are "Back Lash" and "mgBack Lash", with a space,
                    ' unlike "Backlash" in the spur branch. Each branch matches its own names
                    ' exactly.
                    GetCustomInfoByActiveConfig(objCadPart, "Back Lash", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objBevel02.Units, blnConvertFlag)
                    objBevel02.dblBacklash = slngValue

                    GetCustomInfoByActiveConfig(objCadPart, "mgBack Lash", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objBevel02.Units, blnConvertFlag)
                    objBevel01.dblBacklash = slngValue

                Else
                    GetCustomInfoByActiveConfig(objCadPart, "Back Lash", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objBevel02.Units, blnConvertFlag)
                    objBevel01.dblBacklash = slngValue

                    GetCustomInfoByActiveConfig(objCadPart, "mgBack Lash", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objBevel02.Units, blnConvertFlag)
                    objBevel02.dblBacklash = slngValue
                End If

                ''Get Crown to Back
                If bolType = True Then
                    ' Crown-to-back distance is kept per member and routed by bolType like face
                    ' width and backlash.
                    GetCustomInfoByActiveConfig(objCadPart, "CrowntoBack", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objBevel02.Units, blnConvertFlag)
                    objBevel02.dblCrowntoBack = slngValue

                    GetCustomInfoByActiveConfig(objCadPart, "mgCrowntoBack", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objBevel02.Units, blnConvertFlag)
                    objBevel01.dblCrowntoBack = slngValue

                Else
                    GetCustomInfoByActiveConfig(objCadPart, "CrowntoBack", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objBevel02.Units, blnConvertFlag)
                    objBevel01.dblCrowntoBack = slngValue

                    GetCustomInfoByActiveConfig(objCadPart, "mgCrowntoBack", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, slngValue, 4, objBevel02.Units, blnConvertFlag)
                    objBevel02.dblCrowntoBack = slngValue

                End If


                'Shaft Angle
                GetCustomInfoByActiveConfig(objCadPart, "Shaft Angle", strVal, strResolvedVal)
                ' The shaft angle equals the sum of the two pitch angles. It is stored on
                ' objAPBevel02 rather than on the gear objects.
                ExtractDegreeValue(strVal, slngValue, 6, blnConvertFlag)
                objAPBevel02.dblSumofPitchAngles = slngValue

                'Get AGMA Quality number
                GetCustomInfoByActiveConfig(objCadPart, "AGMA Quality Class", strVal, strResolvedVal)
                ' One AGMA class is read and applied to both bevel members, unlike the spur
                ' branch, which reads a class for each gear.
                Dim AGMA_En As Bevel.AGMA = [Enum].Parse(GetType(Bevel.AGMA), strVal)
                objBevel01.AGMA_Class = AGMA_En
                objBevel02.AGMA_Class = AGMA_En

            ' A sprocket is a single object, so bolType and "mg" properties are not used in this
            ' branch.
            Case "Sprocket"
                'Determine units
                GetCustomInfoByActiveConfig(objCadPart, "Pitch Diameter", strVal, strResolvedVal)
                If InStr(strVal, "in") <> 0 Then
                    'Inches
                    DefaultUnits = 39.37007874015748
                    objSprocket01.Units = ciUnits.Inches
                Else
                    'Assume Metric
                    DefaultUnits = 1000
                    objSprocket01.Units = ciUnits.Metric
                End If

                'Retrieve Data Information
                'chain_number
                GetCustomInfoByActiveConfig(objCadPart, "Chain Number", strVal, strResolvedVal)
                ' Chain number and series must name members of their enumerations exactly;
                ' otherwise the parse throws.
                Dim Chain_Number_En As Sprocket.ChainNumber = [Enum].Parse(GetType(Sprocket.ChainNumber), strVal)
                objSprocket01.Chain_Number = Chain_Number_En


                'Number of Teeth
                GetCustomInfoByActiveConfig(objCadPart, "Number of Teeth", strVal, strResolvedVal)
                ' Val gives 0 for an empty or non-numeric tooth or strand count rather than
                ' failing.
                objSprocket01.intNumberofTeeth = Val(strVal)

                'Number of strands
                GetCustomInfoByActiveConfig(objCadPart, "Number of Strands", strVal, strResolvedVal)
                objSprocket01.intNumberOfStrands = Val(strVal)

                'Sprocket is Pointed?
                GetCustomInfoByActiveConfig(objCadPart, "Pointed Tooth", strVal, strResolvedVal)
                ' Only the exact text "Yes" marks a pointed tooth. "yes", "True" or empty text
                ' give False.
                If strVal = "Yes" Then
                    objSprocket01.Pointed_Tooth = True
                Else
                    objSprocket01.Pointed_Tooth = False
                End If

                'Series?
                GetCustomInfoByActiveConfig(objCadPart, "Series", strVal, strResolvedVal)
                Dim Series_type As Sprocket.Series = [Enum].Parse(GetType(Sprocket.Series), strVal)
                objSprocket01.Chain_Series = Series_type


            ' A single toothed-belt pulley, objGearBelt01, is filled after its units are set from
            ' the pitch diameter text.
            Case "Gear Belt Pulley"
                'Determine units
                GetCustomInfoByActiveConfig(objCadPart, "Pitch Diameter", strVal, strResolvedVal)
                If InStr(strVal, "in") <> 0 Then
                    'Inches
                    DefaultUnits = 39.37007874015748
                    objGearBelt01.Units = ciUnits.Inches
                Else
                    'Assume Metric
                    DefaultUnits = 1000
                    objGearBelt01.Units = ciUnits.Metric
                End If

                'Retrieve Data Information
                'Belt Pitch
                GetCustomInfoByActiveConfig(objCadPart, "Belt Pitch", strVal, strResolvedVal)
                ' The belt pitch is parsed case-sensitively against BeltPitch member names and
                ' throws when unmatched.
                Dim Pitch_En As BeltPitch = [Enum].Parse(GetType(BeltPitch), strVal)
                objGearBelt01.Belt_Pitch = Pitch_En


                'Number of Teeth
                GetCustomInfoByActiveConfig(objCadPart, "Number of Teeth", strVal, strResolvedVal)
                objGearBelt01.intNumberOfTeeth = Val(strVal)

                'Belt Width
                GetCustomInfoByActiveConfig(objCadPart, "Belt Width", strVal, strResolvedVal)
                ' The belt width is stored as raw text, with no numeric or unit parsing.
                objGearBelt01.Belt_Width = strVal

                'Flanged?
                GetCustomInfoByActiveConfig(objCadPart, "Flanged", strVal, strResolvedVal)
                ' The flange option is parsed into GearBelt.FlangeCreation, so the stored text
                ' must be a member name or value.
                Dim Flange_Creation_En As GearBelt.FlangeCreation = [Enum].Parse(GetType(GearBelt.FlangeCreation), strVal)
                objGearBelt01.Flange_Creation = Flange_Creation_En

            ' A single V-belt pulley, objPulley01, is filled; its units come from the pitch
            ' diameter text as in the other branches.
            Case "Belt Pulley"

                'Determine units
                GetCustomInfoByActiveConfig(objCadPart, "Pitch Diameter", strVal, strResolvedVal)
                If InStr(strVal, "in") <> 0 Then
                    'Inches
                    DefaultUnits = 39.37007874015748
                    objPulley01.Units = ciUnits.Inches
                Else
                    'Assume Metric
                    DefaultUnits = 1000
                    objPulley01.Units = ciUnits.Metric
                End If

                'Retrieve Data Information
                'Belt Section
                GetCustomInfoByActiveConfig(objCadPart, "Belt Section", strVal, strResolvedVal)
                Dim belt_section_En As BeltPulley.BeltType = [Enum].Parse(GetType(BeltPulley.BeltType), strVal)
                objPulley01.Belt_Section = belt_section_En

                'DIAMETER
                'Get Pitch Diameter
                GetCustomInfoByActiveConfig(objCadPart, "Pitch Diameter", strVal, strResolvedVal)
                ' "Pitch Diameter" is read a second time, this time for its numeric value. The
                ' unit comes from the last two characters, for example "101.6mm" passes "mm".
                ' dblMultipler receives the converted diameter.
                ExtractLinearValue(strVal, dblMultipler, 4, Strings.Right(strVal, 2), blnConvertFlag)
                objPulley01.dblPitchDiameter = dblMultipler

                'DEEP GROOVE
                GetCustomInfoByActiveConfig(objCadPart, "Deep Groove", strVal, strResolvedVal)
                ' As with the sprocket, only the exact text "Yes" enables a deep groove.
                If strVal = "Yes" Then
                    objPulley01.Deep_Groove = True
                Else
                    objPulley01.Deep_Groove = False
                End If

                'NUMBER OF GROOVES
                GetCustomInfoByActiveConfig(objCadPart, "Number of Grooves", strVal, strResolvedVal)
                objPulley01.intNumberOfGrooves = Val(strVal)

            ' The worm set's units come from "Pitch Diameter Worm" rather than "Pitch Diameter".
            ' All values go to the single object objWorm01.
            Case "WormGearSet"
                Dim dblValue As Double

                'Determine units
                GetCustomInfoByActiveConfig(objCadPart, "Pitch Diameter Worm", strVal, strResolvedVal)
                If InStr(strVal, "in") <> 0 Then
                    'Inches
                    DefaultUnits = 39.37007874015748
                    objWorm01.Units = ciUnits.Inches
                Else
                    'Assume Metric
                    DefaultUnits = 1000
                    objWorm01.Units = ciUnits.Metric
                End If

                'Standards
                GetCustomInfoByActiveConfig(objCadPart, "Gear Standard", strVal, strResolvedVal)
                ' Standard, enveloping system, gear direction, DIN 3972 profile and gear system
                ' are each parsed into WormGearSet enumerations. Any unmatched text throws out of
                ' the function.
                Dim Std_En As WormGearSet.Standards = [Enum].Parse(GetType(WormGearSet.Standards), strVal)
                objWorm01.Gear_Standard = Std_En

                'Diametral Pitch
                GetCustomInfoByActiveConfig(objCadPart, "Diametral Pitch", strVal, strResolvedVal)
                ExtractSimpleValue(strVal, dblValue, 4, blnConvertFlag)
                objWorm01.dblDiametralPitch = dblValue

                'Enveloping System
                GetCustomInfoByActiveConfig(objCadPart, "Enveloping System", strVal, strResolvedVal)
                Dim Env_En As WormGearSet.Enveloping = [Enum].Parse(GetType(WormGearSet.Enveloping), strVal)
                objWorm01.Enveloping_System = Env_En

                'Worm Number of Threads
                GetCustomInfoByActiveConfig(objCadPart, "Number of Threads", strVal, strResolvedVal)
                ' Thread and tooth counts go through Val, so an empty value becomes 0.
                objWorm01.intThreads = Val(strVal)


                'Gear Number of Teeth
                GetCustomInfoByActiveConfig(objCadPart, "Number of Teeth", strVal, strResolvedVal)
                objWorm01.intNumberOfTeeth = Val(strVal)

                'Get Gear Direction
                GetCustomInfoByActiveConfig(objCadPart, "Direction Gear", strVal, strResolvedVal)
                Dim Dir_En As WormGearSet.Direction = [Enum].Parse(GetType(WormGearSet.Direction), strVal)
                objWorm01.Direction_Gear = Dir_En

                'Gear Face Width
                GetCustomInfoByActiveConfig(objCadPart, "Face Width Gear", strVal, strResolvedVal)
                ' Gear face width and worm length take their unit from the last two characters of
                ' each value, as in the bevel web reads.
                ExtractLinearValue(strVal, dblValue, 4, Strings.Right(strVal, 2), blnConvertFlag)
                objWorm01.dblGearFaceWidth = dblValue

                'WORM
                'Worm Length
                GetCustomInfoByActiveConfig(objCadPart, "Length Worm", strVal, strResolvedVal)
                ExtractLinearValue(strVal, dblValue, 4, Strings.Right(strVal, 2), blnConvertFlag)
                objWorm01.dblWormLength = dblValue


                'Din 3972 Profile
                GetCustomInfoByActiveConfig(objCadPart, "DIN 3972 Profile", strVal, strResolvedVal)
                Dim Din_En As WormGearSet.DIN3972Profiles = [Enum].Parse(GetType(WormGearSet.DIN3972Profiles), strVal)
                objWorm01.DIN_3972_Profile = Din_En

                'Gear System
                GetCustomInfoByActiveConfig(objCadPart, "Gear System", strVal, strResolvedVal)
                Dim Sys_En As WormGearSet.GearSystem = [Enum].Parse(GetType(WormGearSet.GearSystem), strVal)
                objWorm01.Gear_System = Sys_En

            ' The standard, root and fit, diametral pitch, units and tooth count are written to
            ' both objSplineINT and objSplineEXT, so the mating spline shares the basic geometry.
            ' Tolerance data go only to objSplineINT.
            Case "SplineInternal"
                Dim dblValue As Double
                'Determine units
                GetCustomInfoByActiveConfig(objCadPart, "Pitch Diameter", strVal, strResolvedVal)
                If InStr(strVal, "in") <> 0 Then
                    'Inches
                    DefaultUnits = 39.37007874015748
                    objSplineINT.Units = ciUnits.Inches
                    objSplineEXT.Units = ciUnits.Inches
                Else
                    'Assume Metric
                    DefaultUnits = 1000
                    objSplineINT.Units = ciUnits.Metric
                    objSplineEXT.Units = ciUnits.Metric
                End If

                'Retrieve Data Information
                'Standard
                GetCustomInfoByActiveConfig(objCadPart, "Standard", strVal, strResolvedVal)
                Dim Standard_En As SplineInherit.InternationalStandard = [Enum].Parse(GetType(SplineInherit.InternationalStandard), strVal)
                objSplineINT.Standard = Standard_En
                objSplineEXT.Standard = Standard_En

                'Root and fit
                GetCustomInfoByActiveConfig(objCadPart, "Root and Fit", strVal, strResolvedVal)
                Dim Fit_En As SplineInherit.RootAndFit = [Enum].Parse(GetType(SplineInherit.RootAndFit), strVal)
                objSplineINT.Root_and_Fit = Fit_En
                objSplineEXT.Root_and_Fit = Fit_En

                'Diametral Pitch
                GetCustomInfoByActiveConfig(objCadPart, "Diametral Pitch", strVal, strResolvedVal)
                ExtractSimpleValue(strVal, slngValue, 6, blnConvertFlag)
                objSplineINT.dblDiametralPitch = slngValue
                objSplineEXT.dblDiametralPitch = slngValue

                ' Which tolerance properties exist depends on the standard just stored, so they
                ' are read inside this block keyed on .Standard.
                With objSplineINT
                    ' For the DIN standards, the tolerance grade is a plain number and the
                    ' deviation is a tolerance-position member name.
                    If .Standard = SplineInherit.InternationalStandard.DIN_5480 Or
                            .Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                        'TOLERANCE GRADE
                        GetCustomInfoByActiveConfig(objCadPart, "Tolerance Grade", strVal, strResolvedVal)
                        ExtractSimpleValue(strVal, dblValue, 4, blnConvertFlag)
                        .Tolerance_Grade = dblValue
                        GetCustomInfoByActiveConfig(objCadPart, "Deviation", strVal, strResolvedVal)
                        Dim Tole_DIN As SplineInternal.enmTolerance_Position = [Enum].Parse(GetType(SplineInternal.enmTolerance_Position), strVal)
                        .Deviation = Tole_DIN
                    ' JIS uses its own tolerance class property, "Tolerance Class JIS", instead of
                    ' "Tolerance Class".
                    ElseIf .Standard = SplineInherit.InternationalStandard.JIS_B_1603 Then
                        'TOLERANCE CLASS
                        GetCustomInfoByActiveConfig(objCadPart, "Tolerance Class JIS", strVal, strResolvedVal)
                        Dim Tole_Class As SplineInternal.enumTolerance_Class = [Enum].Parse(GetType(SplineInternal.enumTolerance_Class), strVal)
                        .Tolerance_Class_JIS = Tole_Class
                        ' The fit class of an internal spline is always H (Spline_Fit_Class_JIS is
                        ' read-only), so "Spline Fit Class JIS" is not read back.

                        'TOLERANCE CLASS
                    ElseIf .Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Or
                            .Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                        ' The two ANSI standards share "Tolerance Class". The No_Class test
                        ' further down depends on this value having been set first.
                        GetCustomInfoByActiveConfig(objCadPart, "Tolerance Class", strVal, strResolvedVal)
                        Dim Tole_Class As SplineInternal.enumTolerance_Class = [Enum].Parse(GetType(SplineInternal.enumTolerance_Class), strVal)
                        .Tolerance_Class = Tole_Class

                    ElseIf .Standard = SplineInherit.InternationalStandard.SAE Then

                    End If

                    'FACE WIDTH LENGTH
                    GetCustomInfoByActiveConfig(objCadPart, "Length", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, dblValue, 4, Strings.Right(strVal, 2), blnConvertFlag)
                    .dblFaceWidth = dblValue

                    'NUMBER OF TEETH
                    GetCustomInfoByActiveConfig(objCadPart, "Number of Teeth", strVal, strResolvedVal)
                    ' The same tooth count goes to the external mate, since both splines of a pair
                    ' have equal tooth counts.
                    .intNumberOfTeeth = Val(strVal)
                    objSplineEXT.intNumberOfTeeth = Val(strVal)

                    ' Explicit major and minor diameter limits, space widths and blank diameter
                    ' are read only for ANSI splines whose class is No_Class. When a class is
                    ' named, none of these nine properties are read here.
                    If .Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Or
                            .Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                        If .Tolerance_Class = SplineInternal.enumTolerance_Class.No_Class Then
                            'DIAMETER MAJOR MAXIMUM
                            GetCustomInfoByActiveConfig(objCadPart, "Diameter Major Maximum", strVal, strResolvedVal)
                            ' These limits take their unit from the last two characters of each
                            ' value, so "25.400mm" converts as millimetres.
                            ExtractLinearValue(strVal, dblValue, 6, Strings.Right(strVal, 2), blnConvertFlag)
                            .dblMajorDiameterMax = dblValue
                            'DIAMETER MAJOR MINIMUM
                            GetCustomInfoByActiveConfig(objCadPart, "Diameter Major Minimum", strVal, strResolvedVal)
                            ExtractLinearValue(strVal, dblValue, 6, Strings.Right(strVal, 2), blnConvertFlag)
                            .dblMajorDiameterMin = dblValue
                            'DIAMETER MINOR MAXIMUM
                            GetCustomInfoByActiveConfig(objCadPart, "Diameter Minor Maximum", strVal, strResolvedVal)
                            ExtractLinearValue(strVal, dblValue, 6, Strings.Right(strVal, 2), blnConvertFlag)
                            .dblMinorDiameterMax = dblValue
                            'DIAMETER MINOR MINIMUM
                            GetCustomInfoByActiveConfig(objCadPart, "Diameter Minor Minimum", strVal, strResolvedVal)
                            ExtractLinearValue(strVal, dblValue, 6, Strings.Right(strVal, 2), blnConvertFlag)
                            .dblMinorDiameterMin = dblValue
                            'SPACE WIDTH ACTUAL MINIMUM
                            GetCustomInfoByActiveConfig(objCadPart, "Space Width Actual Minimum", strVal, strResolvedVal)
                            ExtractLinearValue(strVal, dblValue, 6, Strings.Right(strVal, 2), blnConvertFlag)
                            .dblMinActualSpaceWidth = dblValue
                            'SPACE WIDTH ACTUAL MAXIMUM
                            GetCustomInfoByActiveConfig(objCadPart, "Space Width Actual Maximum", strVal, strResolvedVal)
                            ExtractLinearValue(strVal, dblValue, 6, Strings.Right(strVal, 2), blnConvertFlag)
                            .dblMaxActualSpaceWidth = dblValue
                            'SPACE WIDTH EFFECTIVE MINIMUM
                            GetCustomInfoByActiveConfig(objCadPart, "Space Width Effective Minimum", strVal, strResolvedVal)
                            ExtractLinearValue(strVal, dblValue, 6, Strings.Right(strVal, 2), blnConvertFlag)
                            .dblMinEffectiveSpaceWidth = dblValue
                            'SPACE WIDTH EFFECTIVE MAXIMUM
                            GetCustomInfoByActiveConfig(objCadPart, "Space Width Effective Maximum", strVal, strResolvedVal)
                            ExtractLinearValue(strVal, dblValue, 6, Strings.Right(strVal, 2), blnConvertFlag)
                            .dblMaxEffectiveSpaceWidth = dblValue
                            'BLANK DIAMETER
                            GetCustomInfoByActiveConfig(objCadPart, "Blank Diameter", strVal, strResolvedVal)
                            ExtractLinearValue(strVal, dblValue, 6, Strings.Right(strVal, 2), blnConvertFlag)
                            .dblBlankDiameter = dblValue
                        End If
                    End If
                End With

            ' Mirrors SplineInternal, but the tolerance data go to objSplineEXT and the No_Class
            ' limits are tooth thicknesses instead of space widths. Both objects still get the
            ' shared geometry.
            Case "SplineExternal"
                Dim dblValue As Double
                'Determine units
                GetCustomInfoByActiveConfig(objCadPart, "Pitch Diameter", strVal, strResolvedVal)
                If InStr(strVal, "in") <> 0 Then
                    'Inches
                    DefaultUnits = 39.37007874015748
                    objSplineINT.Units = ciUnits.Inches
                    objSplineEXT.Units = ciUnits.Inches
                Else
                    'Assume Metric
                    DefaultUnits = 1000
                    objSplineINT.Units = ciUnits.Metric
                    objSplineEXT.Units = ciUnits.Metric
                End If

                'Retrieve Data Information
                'Standard
                GetCustomInfoByActiveConfig(objCadPart, "Standard", strVal, strResolvedVal)
                Dim Standard_En As SplineInherit.InternationalStandard = [Enum].Parse(GetType(SplineInherit.InternationalStandard), strVal)
                objSplineINT.Standard = Standard_En
                objSplineEXT.Standard = Standard_En

                'Root and fit
                GetCustomInfoByActiveConfig(objCadPart, "Root and Fit", strVal, strResolvedVal)
                Dim Fit_En As SplineInherit.RootAndFit = [Enum].Parse(GetType(SplineInherit.RootAndFit), strVal)
                objSplineINT.Root_and_Fit = Fit_En
                objSplineEXT.Root_and_Fit = Fit_En

                'Diametral Pitch
                GetCustomInfoByActiveConfig(objCadPart, "Diametral Pitch", strVal, strResolvedVal)
                ExtractSimpleValue(strVal, slngValue, 6, blnConvertFlag)
                objSplineINT.dblDiametralPitch = slngValue
                objSplineEXT.dblDiametralPitch = slngValue

                With objSplineEXT
                    ' DIN tolerance grade and deviation are read here for the external spline,
                    ' using SplineExternal's own tolerance-position enumeration.
                    If .Standard = SplineInherit.InternationalStandard.DIN_5480 Or
                            .Standard = SplineInherit.InternationalStandard.DIN_5482 Then
                        'TOLERANCE GRADE
                        GetCustomInfoByActiveConfig(objCadPart, "Tolerance Grade", strVal, strResolvedVal)
                        ExtractSimpleValue(strVal, dblValue, 4, blnConvertFlag)
                        .Tolerance_Grade = dblValue
                        GetCustomInfoByActiveConfig(objCadPart, "Deviation", strVal, strResolvedVal)
                        Dim Tole_DIN As SplineExternal.enmTolerance_Position = [Enum].Parse(GetType(SplineExternal.enmTolerance_Position), strVal)
                        .Deviation = Tole_DIN
                    ElseIf .Standard = SplineInherit.InternationalStandard.JIS_B_1603 Then
                        'TOLERANCE CLASS
                        GetCustomInfoByActiveConfig(objCadPart, "Tolerance Class JIS", strVal, strResolvedVal)
                        Dim Tole_Class As SplineInternal.enumTolerance_Class = [Enum].Parse(GetType(SplineInternal.enumTolerance_Class), strVal)
                        .Tolerance_Class_JIS = Tole_Class
                        ' The external spline also reads its JIS fit class, which the internal
                        ' branch does not read.
                        GetCustomInfoByActiveConfig(objCadPart, "Spline Fit Class JIS", strVal, strResolvedVal)
                        Dim Fit_Class As SplineExternal.enmSplineFitClassJIS = [Enum].Parse(GetType(SplineExternal.enmSplineFitClassJIS), strVal)
                        .Spline_Fit_Class_JIS = Fit_Class
                    ElseIf .Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Or
                            .Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                        'TOLERANCE CLASS
                        GetCustomInfoByActiveConfig(objCadPart, "Tolerance Class", strVal, strResolvedVal)
                        ' The ANSI class here parses into SplineExternal.enumTolerance_Class, and
                        ' the No_Class check below compares against that same enumeration.
                        Dim Tole_Class As SplineExternal.enumTolerance_Class = [Enum].Parse(GetType(SplineExternal.enumTolerance_Class), strVal)
                        .Tolerance_Class = Tole_Class
                    ElseIf .Standard = SplineInherit.InternationalStandard.SAE Then

                    End If

                    'FACE WIDTH LENGTH
                    GetCustomInfoByActiveConfig(objCadPart, "Length", strVal, strResolvedVal)
                    ExtractLinearValue(strVal, dblValue, 4, Strings.Right(strVal, 2), blnConvertFlag)
                    .dblFaceWidth = dblValue

                    'NUMBER OF TEETH
                    GetCustomInfoByActiveConfig(objCadPart, "Number of Teeth", strVal, strResolvedVal)
                    .intNumberOfTeeth = Val(strVal)
                    objSplineINT.intNumberOfTeeth = Val(strVal)

                    If .Standard = SplineInherit.InternationalStandard.ANSI_Diametral_B92_1_1996 Or
                            .Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                        ' As in the internal branch, these eight limits are read only when no
                        ' tolerance class is named.
                        If .Tolerance_Class = SplineExternal.enumTolerance_Class.No_Class Then
                            'DIAMETER MAJOR MAXIMUM
                            GetCustomInfoByActiveConfig(objCadPart, "Diameter Major Maximum", strVal, strResolvedVal)
                            ExtractLinearValue(strVal, dblValue, 6, Strings.Right(strVal, 2), blnConvertFlag)
                            .dblMajorDiameterMax = dblValue
                            'DIAMETER MAJOR MINIMUM
                            GetCustomInfoByActiveConfig(objCadPart, "Diameter Major Minimum", strVal, strResolvedVal)
                            ExtractLinearValue(strVal, dblValue, 6, Strings.Right(strVal, 2), blnConvertFlag)
                            .dblMajorDiameterMin = dblValue
                            'DIAMETER MINOR MAXIMUM
                            GetCustomInfoByActiveConfig(objCadPart, "Diameter Minor Maximum", strVal, strResolvedVal)
                            ExtractLinearValue(strVal, dblValue, 6, Strings.Right(strVal, 2), blnConvertFlag)
                            .dblMinorDiameterMax = dblValue
                            'DIAMETER MINOR MINIMUM
                            GetCustomInfoByActiveConfig(objCadPart, "Diameter Minor Minimum", strVal, strResolvedVal)
                            ExtractLinearValue(strVal, dblValue, 6, Strings.Right(strVal, 2), blnConvertFlag)
                            .dblMinorDiameterMin = dblValue
                            'TOOTH THICKNESS ACTUAL MINIMUM
                            GetCustomInfoByActiveConfig(objCadPart, "Tooth Thickness Actual Minimum", strVal, strResolvedVal)
                            ExtractLinearValue(strVal, dblValue, 6, Strings.Right(strVal, 2), blnConvertFlag)
                            .dblMinActualToothThickness = dblValue
                            'TOOTH THICKNESS ACTUAL MAXIMUM
                            GetCustomInfoByActiveConfig(objCadPart, "Tooth Thickness Actual Maximum", strVal, strResolvedVal)
                            ExtractLinearValue(strVal, dblValue, 6, Strings.Right(strVal, 2), blnConvertFlag)
                            .dblMaxActualToothThickness = dblValue
                            'TOOTH THICKNESS EFFECTIVE MINIMUM
                            GetCustomInfoByActiveConfig(objCadPart, "Tooth Thickness Effective Minimum", strVal, strResolvedVal)
                            ExtractLinearValue(strVal, dblValue, 6, Strings.Right(strVal, 2), blnConvertFlag)
                            .dblMinEffectiveToothThickness = dblValue
                            'TOOTH THICKNESS EFFECTIVE MAXIMUM
                            GetCustomInfoByActiveConfig(objCadPart, "Tooth Thickness Effective Maximum", strVal, strResolvedVal)
                            ExtractLinearValue(strVal, dblValue, 6, Strings.Right(strVal, 2), blnConvertFlag)
                            .dblMaxEffectiveToothThickness = dblValue
                        End If
                    End If
                End With

            ' An empty or absent ProductType ends the link with "". The message appears only when
            ' not testing.
            Case ""
                If TestingCad = False Then
                    MsgBox("The product type has not been defined, missing from the Properties of the Custom Information or is from the new version of GearTrax.", vbInformation)
                End If
                Return ""

            Case Else
                ' Reached for any non-empty ProductType that matches no label exactly, such as
                ' "Bevel " with a trailing space.
                MsgBox("An error occurred locating Product Type.")
                Return ""
        End Select

        ' Reached only after a recognised product branch has run. If InternalID was empty, this
        ' still returns "", so a caller cannot tell a loaded part from an early exit by the return
        ' value alone.
        Return strLinkedID
#End Region

    End Function

#End Region

End Module
