Imports System.ComponentModel
Imports System.Runtime.Serialization.Formatters.Soap
Imports GearTrax

''' <summary>
''' Checks of the gear calculations, annotations, standards and text entry that run without building
''' anything in CAD. Several of them read or change program-wide objects under Default1.
''' </summary>
Public Class CoreTests

    <Fact>
    Public Sub PropertySorter_ListsPropertiesInPropertyOrder()
        Dim objSorter As New GearTrax.OrderedPropertyGrid.PropertySorter
        ' GetProperties, called with no context and no attribute filter, returns the instance's
        ' property descriptors in the sorter's order. Adding or moving a property of
        ' AnnotationCycloidal changes the expected list below.
        Dim names = objSorter.GetProperties(Nothing, New AnnotationCycloidal, Nothing).Cast(Of PropertyDescriptor).Select(Function(p) p.Name).ToArray
        Assert.Equal({"Tangency", "Number_of_Lobes", "Ratio", "Eccentric_Radius", "r1", "Pin_Diameter", "Pitch_Diameter", "r2", "Thickness"}, names)
    End Sub

    <Fact>
    Public Sub CompanyStandards_ExportedToXml_ImportBackWithTheSameCoefficients()
        Dim objCS As New CompanyStandard
        ' The coefficients are set as text. The numeric fields checked after the round trip must
        ' be derived from that text.
        objCS.Coefficient_Addendum = "0.8"
        objCS.Coefficient_Clearance = "0.35"
        objCS.Coefficient_Fillet = "0.25"
        objCS.Pressure_Angle_Normal = "25"
        Dim objExport As New CompanyStandards
        ' A default standard goes in first, so the edited one sits at Items(2). That index is the
        ' second item added, so Items counts from 1.
        objExport.Items.Add(New CompanyStandard)
        objExport.Items.Add(objCS)
        ' The same formatter and context the export and import buttons use (Form1.ButtonTxtMouseUp.vb).
        Dim objSoap As New SoapFormatter(Nothing, New Runtime.Serialization.StreamingContext(Runtime.Serialization.StreamingContextStates.File))
        Dim ms As New MemoryStream
        objSoap.Serialize(ms, objExport)
        ' The stream is rewound so Deserialize reads from the start of what was just written.
        ms.Position = 0
        Dim objImport As CompanyStandards = CType(objSoap.Deserialize(ms), CompanyStandards)

        Dim objBack As CompanyStandard = CType(objImport.Items(2), CompanyStandard)
        Assert.Equal(0.8, objBack.dblAddendumCoefficient, 6)
        Assert.Equal(0.35, objBack.dblClearanceCoefficient, 6)
        Assert.Equal(0.25, objBack.dblFilletCoefficient, 6)
        Assert.Equal(25, objBack.dblPressureAngle, 6)
        ' The text form survives the round trip as well as the numbers derived from it.
        Assert.Equal(objCS.Coefficient_Addendum, objBack.Coefficient_Addendum)
    End Sub

    <Fact>
    Public Sub CompanyStandard_ReadCoefficients_TakesTheStoredStandardOfItsIndex()
        ' objCS2 is shared program state, so its addendum is restored in the Finally whatever the
        ' assertion does.
        Dim strOld As String = Default1.objOptions.objCS2.Coefficient_Addendum
        Try
            Default1.objOptions.objCS2.Coefficient_Addendum = "1.25"
            Dim objGearStandard As New CompanyStandard With {.intIndex = 2}
            ' With intIndex 2, ReadCoefficients takes its addendum from the stored objCS2, here
            ' 1.25. The new object's own coefficient text is not what sets the result.
            objGearStandard.ReadCoefficients()
            Assert.Equal(1.25, objGearStandard.dblAddendumCoefficient, 6)
        Finally
            Default1.objOptions.objCS2.Coefficient_Addendum = strOld
        End Try
    End Sub

    <Fact>
    Public Sub AnnotationGearBelt_ListsTheSelectedValuesAsCustomProperties()
        Dim objAnnotation As New AnnotationGearBelt With {.Flanged = False}
        Dim strNote As String = objAnnotation.CreateAnnotationString("$PRP:")
        Assert.Contains("$PRP:""Belt Pitch""", strNote)
        Assert.Contains("$PRP:""Number of Teeth""", strNote)
        Assert.DoesNotContain("Flanged", strNote)
        ' The default selection minus Flanged gives four non-empty lines, each ending in a CRLF
        ' break.
        Assert.Equal(4, strNote.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Length)
    End Sub

    <Fact>
    Public Sub AnnotationCycloidal_RatioSwitchWritesTheRatioLine()
        Dim strNote As String = (New AnnotationCycloidal).CreateAnnotationString("$PRP:")
        Assert.Contains("$PRP:""Ratio""", strNote)
        ' With Ratio switched off, the word appears nowhere in the note, not even inside another
        ' item.
        Assert.DoesNotContain("Ratio", (New AnnotationCycloidal With {.Ratio = False}).CreateAnnotationString("$PRP:"))
    End Sub

    <Fact>
    Public Sub LanguageGTX_CavityCutHobsAndCavityCutsKeepTheirOwnText()
        ' The two properties get different texts, so each one must return its own.
        Dim objLanguage As New LanguageGTX With {.CavityCutHobs = "Hobs text", .CavityCuts = "Cuts text"}
        Assert.Equal("Hobs text", objLanguage.CavityCutHobs)
        Assert.Equal("Cuts text", objLanguage.CavityCuts)
    End Sub

    <Fact>
    Public Sub AnnotationSpurAndWorm_ListEachSelectedValueOnce()
        Dim strSpur As String = (New AnnotationSpur With {.DIN_Tolerances = True}).CreateAnnotationString("$PRP:", False, Spur.ExternalInternalRack.External, False)
        ' Splitting keeps empty entries, and the quality item must appear on exactly one line even
        ' when DIN tolerances are chosen.
        Assert.Single(strSpur.Split({vbNewLine}, StringSplitOptions.None), Function(l) l.Contains("""Gear Tooth Quality"""))
        Dim strWorm As String = (New AnnotationWorm With {.Lead_Gear = True, .Lead_Worm = True, .Lead_Worm_Angle = True}).CreateAnnotationString("$PRP:")
        For Each strItem As String In {"""Lead Gear""", """Lead Worm""", """Lead Worm Angle"""}
            ' Each lead item must end exactly one line, so none is written twice and none is
            ' folded into another line.
            Assert.Single(strWorm.Split({vbCrLf}, StringSplitOptions.None), Function(l) l.EndsWith(strItem))
        Next
    End Sub

    <Fact>
    Public Sub CycloidalSet_LobePointLiesOnePinRadiusInsideTheEpitrochoid()
        Dim objSet As New CycloidalSet("TestCycloid")
        objSet.Units = ciUnits.Inches
        objSet.intLobes = 10
        objSet.intPointsPerLobes = 40
        objSet.Pitch_Diameter = "4.0000in"
        objSet.Pin_Diameter = "0.2500in"
        objSet.Eccentric_Radius = "0.1000in"
        ' myDB holds x,y pairs in turn, 10 lobes × 40 points = 400 points. Point 13 is therefore
        ' at indexes 26 and 27.
        Dim db() As Double = objSet.myDB
        ' Base circle r1 and rolling circle r2 of the cycloid: r1 + r2 = 2, (r1 + r2) / r2 = 11 pins.
        Dim r1 As Double = objSet.dblR1, r2 As Double = objSet.dblR2, E As Double = 0.1
        Assert.Equal(2.0, r1 + r2, 9)
        Assert.Equal(11.0, (r1 + r2) / r2, 9)
        ' Point 13 of 400 (t = 2 pi * 13 / 400) against the epitrochoid traced at E by r2 rolling on r1.
        Dim t As Double = 2 * Math.PI * 13 / 400
        Dim xc As Double = (r1 + r2) * Math.Cos(t) - E * Math.Cos((r1 + r2) / r2 * t)
        Dim yc As Double = (r1 + r2) * Math.Sin(t) - E * Math.Sin((r1 + r2) / r2 * t)
        ' The lobe point lies exactly one pin radius, 0.25 / 2 = 0.125, from the traced curve.
        Assert.Equal(0.125, Math.Sqrt((db(26) - xc) ^ 2 + (db(27) - yc) ^ 2), 9)
        ' The valley on +X touches the pin there: R - E - pin radius.
        Assert.Equal(2 - 0.1 - 0.125, db(0), 9)
        Assert.Equal(0.0, db(1), 9)
    End Sub

    <Fact>
    Public Sub CycloidalSet_DualSet_ExternalMemberTouchesTheInternalMember()
        Dim objSet As New CycloidalSet("TestDual")
        objSet.Units = ciUnits.Inches
        objSet.Type_of_Set = CycloidalSet.TypeOfSet.Dual_Cycloidal
        objSet.intLobes = 8
        objSet.Eccentric_Radius = "0.2500in"
        ' E = R / (intLobes + 1) for a dual set.
        Assert.Equal(4.5, objSet.dblPitchDiameter, 9)
        Dim ext() As Double = objSet.myDB, int() As Double = objSet.myDB2
        ' Both start with an epicycloid arc at their pitch point on +X (pitch radii 8E and 9E); with
        ' the EXT center moved by E the two pitch points meet.
        Assert.Equal(9 * 0.25, int(0), 9)
        Assert.Equal(int(0), ext(0) + 0.25, 9)
        ' Each array holds x,y pairs, hence the halving. Each lobe takes 2 × half of
        ' intPointsPerLobes points, plus one closing point. The internal member counts one lobe
        ' more than the external.
        Assert.Equal(objSet.intLobes * 2 * (objSet.intPointsPerLobes \ 2) + 1, ext.Length \ 2)
        Assert.Equal((objSet.intLobes + 1) * 2 * (objSet.intPointsPerLobes \ 2) + 1, int.Length \ 2)
    End Sub

    <Fact>
    Public Sub Formulas_CrossingOfAVerticalOrHorizontalSegment_AndTheThirdSide()
        Dim x, y As Double, blnFound As Boolean
        ' The diagonal (0,0)-(2,2) crosses x = 1 and y = 1 at (1,1), whichever segment comes first.
        For Each seg As Double() In {New Double() {1, 0, 1, 2, 0, 0, 2, 2}, New Double() {0, 0, 2, 2, 1, 0, 1, 2}, New Double() {0, 1, 2, 1, 0, 0, 2, 2}, New Double() {0, 0, 2, 2, 0, 1, 2, 1}}
            Formulas.GetIntersection(seg(0), seg(1), seg(2), seg(3), seg(4), seg(5), seg(6), seg(7), x, y)
            ' CheckIntersection is handed the point GetIntersection returned, and sets blnFound
            ' for it.
            Formulas.CheckIntersection(seg(0), seg(1), seg(2), seg(3), seg(4), seg(5), seg(6), seg(7), x, y, blnFound)
            Assert.True(blnFound)
            Assert.Equal(1, x, 9)
            Assert.Equal(1, y, 9)
        Next
        ' Two sides of 1 with 60 degrees opposite one of them: the third side is 1 too.
        Assert.Equal(1, Formulas.ObliqueTriangleSolvec(Math.PI / 3, 1, 1), 9)
    End Sub

    <Fact>
    Public Sub AssemblyGTX_Figure1_CarrierDrivesTheSunAtOnePlusSunOverPlanet()
        ' Figure 1: ring fixed, the planet carrier drives, the sun follows at 1 + Ns/Np.
        Dim objSun As New Spur("TestSun") With {.intNumberOfTeeth = 20}
        Dim objPlanet As New Spur("TestPlanet") With {.intNumberOfTeeth = 40}
        Dim objCarrier As New PlanetCarrier("TestCarrier")
        Dim apSun As New AssyPosition("apTestSun") With {.strComponentName = "TestSun", .GearType = Spur.GearType.Sun_Follower}
        Dim apPlanet As New AssyPosition("apTestPlanet") With {.strComponentName = "TestPlanet", .GearType = Spur.GearType.Planet_Revolving_Follower}
        Dim apArm As New AssyPosition("apTestArm") With {.strComponentName = "TestCarrier", .GearType = Spur.GearType.Planet_Carrier_Driver}
        InAssembly({apSun, apPlanet, apArm}, {objSun, objPlanet, objCarrier},
            Sub(objAssy)
                objAssy.PlanetMode = Options.PlanetMode.Figure_1
                ' 1 + 20 / 40 = 1.5, shown to four decimals as a ratio to 1.
                Assert.Equal("1.5000:1", objAssy.Gear_Ratio)
                ' Turning the carrier by 0.2 rad turns the planet by -0.2 * 1.5 (plus half a tooth, 40 is even).
                apArm.sngMateCompensateAngle = 0.2
                objAssy.SetPlanetaryAPs()
                ' π / 40 is half the 2π / 40 tooth angle of the 40-tooth planet. The angle is a
                ' Single, hence the tolerance of five places.
                Assert.Equal(-0.2 * 1.5 + Math.PI / 40, apPlanet.sngMateCompensateAngle, 5)
            End Sub)
    End Sub

    <Fact>
    Public Sub ACME_ThreeStartThread_TakesTheAllowancesOfItsPitch()
        Dim objACME As New ACMEScrewThreadSet("ACME01")
        objACME.dblPitch = 0.2
        objACME.dblPitchDiameter = 1.0
        objACME.intStarts = 3
        ' Pitch 0.2 is 5 threads per inch whatever the starts, so the 0.02 allowances apply.
        Assert.Equal(5.0, objACME.dblThreadsPerInch, 6)
        ' Both diameters depend only on the pitch, not the starts: 1.02 is the 1.0 pitch diameter
        ' plus 0.02, and 0.78 is the expected minor diameter.
        Assert.Equal(1.02, objACME.dblMajorDiameterMinInt, 6)
        Assert.Equal(0.78, objACME.dblMinorDiameterMaxExt, 6)
    End Sub

    <Fact>
    Public Sub LengthEntry_NegativeNumberMinusANumber_IsSubtracted()
        Dim strEntry As String = "-5-3"
        Dim dblValue As Double, blnPass As Boolean
        ' The leading minus belongs to the first number and the second one subtracts, so -5 - 3 =
        ' -8.
        Default1.ExtractLinearValue(strEntry, dblValue, 3, "in", blnPass)
        Assert.True(blnPass)
        Assert.Equal(-8.0, dblValue, 9)
    End Sub

    <Fact>
    Public Sub GearOnARack_SitsOffTheRackLine_AndSlidesAlongIt()
        ' A rack meshed above a gear (mate angle 90) runs along X; a second gear on that rack sits
        ' on the first gear's side of it, C below, and two teeth of offset slide it along X.
        Dim objGear1 As New Spur("TestGear1") With {.intNumberOfTeeth = 20}
        Dim objRack As New Spur("TestRack") With {.External_Internal_Rack = Spur.ExternalInternalRack.Rack}
        Dim objGear2 As New Spur("TestGear2") With {.intNumberOfTeeth = 30}
        Dim apGear1 As New AssyPosition("apTestGear1") With {.strComponentName = "TestGear1"}
        Dim apRack As New AssyPosition("apTestRack") With {.strComponentName = "TestRack", .Mate_Type = MateType.Gear, .sngMateAngle = 90}
        Dim apGear2 As New AssyPosition("apTestGear2") With {.strComponentName = "TestGear2", .Mate_Type = MateType.Gear, .Rack_Teeth_Offset = 2}
        InAssembly({apGear1, apRack, apGear2}, {objGear1, objRack, objGear2},
            Sub(objAssy)
                ' The mates are chained after the assembly is set up: the rack meshes with the
                ' first gear, and the second gear meshes with the rack.
                apRack.strMate = apGear1.strName
                apGear2.strMate = apRack.strName
                Assert.True(apGear2.dblCenterDistanceActual > 0)
                ' The second gear lies one centre distance below the rack line, on the first
                ' gear's side.
                Assert.Equal(apRack.dblY - apGear2.dblCenterDistanceActual, apGear2.dblY, 6)
                ' Two teeth of offset move the gear two circular pitches along X from the rack's
                ' position.
                Assert.Equal(apRack.dblX + 2 * objGear2.dblCirclePitch, apGear2.dblX, 6)
            End Sub)
    End Sub

    <Fact>
    Public Sub PlanetPositions_ZeroPlanetsInFigure5_ReadEmpty()
        ' Figure 5 is the default; a 0 typed into the planets box leaves no position to list.
        Dim objSetup As New PlanetarySetup With {.intNumberPlanets = 0}
        Assert.Equal("", objSetup.RepeatAngles)
        objSetup.intNumberPlanets = 1
        ' One planet lists a single angle, zero, written to five decimals.
        Assert.Equal("0.00000", objSetup.RepeatAngles)
    End Sub

End Class
