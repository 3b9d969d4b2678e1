' Builds the CAD description of an internal spline, or of a plug gage for it, as a PartFeaturesALL
' object. PartCAD checks Spline_Gages_INT. With NotCreatingGoNoGo it revolves a blank from
' colRevolveEntities and cuts the teeth from colToothEntities; otherwise it defers to
' PartCADGoNoGo, which extrudes the teeth as a boss of width W and adds a relief cut. Both builds
' repeat the tooth sketch in a circular pattern at 2π divided by the tooth count. Every sketch
' collection is rebuilt from the spline's current fields on each read, so those fields must
' already hold calculated values when PartCAD is called.
Imports GearTrax.PartFeaturesALL

Partial Public Class SplineInternal
    Inherits SplineInherit


#Region "Enumerations"

    ''' <summary>
    ''' The first member is 0, so a new instance starts as NotCreatingGoNoGo; PartCAD treats that
    ''' value as the normal spline and any other value as a gage request.
    ''' </summary>
    Enum CADCreatingGoNoGo
        NotCreatingGoNoGo
        NotGo_Sector_Plug_Gage
        NotGo_Composite_Plug_Gage
        Go_Composite_Plug_Gage
    End Enum
    ''' <summary>
    ''' Values are explicit, so code that stores or compares these members depends on the integers,
    ''' not on their declaration order.
    ''' </summary>
    Enum enmTolerance_Position
        M = 4
        K = 5
        J = 6
        H = 7
        G = 8
        F = 9
        No_Class = 18
    End Enum

    Enum enumDeviationISO4156
        No_Class = 0
        H = 1

    End Enum

    ''' <summary>
    ''' No_Class is 1 here and in the JIS enum but 0 in the ISO enum, so converting between these
    ''' enums by integer value does not carry No_Class across.
    ''' </summary>
    Enum enumTolerance_Class
        No_Class = 1
        Class_4 = 4
        Class_5 = 5
        Class_6 = 6
        Class_7 = 7
    End Enum

    Enum enumTolerance_Class_ISO
        No_Class = 0
        Class_4 = 4
        Class_5 = 5
        Class_6 = 6
        Class_7 = 7
    End Enum

    Enum enumTolerance_ClassJIS
        No_Class = 1
        Class_4 = 4
        Class_5 = 5
        Class_6 = 6
        Class_7 = 7
    End Enum

    Enum ManufacturingMethod
        Broaching
        Hobbing
        Shaping
    End Enum


#End Region

    ''' <summary>
    ''' Overwrites W with a gage width chosen by pitch diameter band, ignoring any value passed in.
    ''' The Select Case takes the first band whose upper limit is not below dblPitchDiameter. A Go
    ''' composite plug gage gets the larger width in each band and every other gage type gets the
    ''' smaller one. For example, a pitch diameter of 12 falls in the "&lt;= 14" band, giving 12.0
    ''' for a Go composite gage and 8.0 otherwise. Anything above 140 falls to Case Else.
    ''' </summary>
    Public Sub GetGageDimensionsINT_ANSI_B92_2_mm(ByRef W As Double)
        ' Bands are tested in ascending order, so each Case only needs its upper bound; a value on
        ' a boundary, such as exactly 6, belongs to the lower band.
        Select Case dblPitchDiameter
            Case Is <= 3
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 6.5
                Else
                    W = 4.5
                End If
            Case Is <= 6
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 8.0
                Else
                    W = 6.0
                End If
            Case Is <= 10
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 10.0
                Else
                    W = 7.0
                End If
            Case Is <= 14
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 12.0
                Else
                    W = 8.0
                End If
            Case Is <= 18
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 14.0
                Else
                    W = 10.0
                End If
            Case Is <= 24
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 16.0
                Else
                    W = 12.0
                End If
            Case Is <= 30
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 18.0
                Else
                    W = 14.0
                End If
            Case Is <= 40
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 20.0
                Else
                    W = 15.0
                End If
            Case Is <= 50
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 25.0
                Else
                    W = 18.0
                End If
            Case Is <= 65
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 30.0
                Else
                    W = 18.0
                End If
            Case Is <= 110
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 35.0
                Else
                    W = 25.0
                End If
            Case Is <= 120
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 40.0
                Else
                    W = 25.0
                End If
            Case Is <= 140
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 45.0
                Else
                    W = 30.0
                End If
            Case Else
                If Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                    W = 50.0
                Else
                    W = 30.0
                End If
        End Select
    End Sub


#Region "Child Properties"

#End Region

#Region "Properties"
    ''' <summary>
    ''' Returns a closed four-line rectangle in the sketch's X–Y plane: two verticals at
    ''' ±dblMidPlane joined by horizontals at the blank radius and at ptY. PartCAD revolves it about
    ''' the X axis to form the spline blank, so ptY becomes the bore radius and the blank radius the
    ''' outside radius.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public ReadOnly Property colRevolveEntities() As Collection
        Get
            Dim g As Short
            Dim dblCZGages As Double
            Dim colSketch As Collection
            Dim ln As LineCI
            Dim ptY As Double
            Dim dblBlankRadius As Double
            dblCZGages = dblMidPlane
            ' The blank radius is kept above the tooth tips. If dblBlankDiameter is smaller than
            ' the average major diameter, the radius becomes half that diameter plus 1. For
            ' example, a blank diameter of 1.8 with a major diameter of 2.0 gives a radius of 2.0
            ' rather than 0.9.
            dblBlankRadius = dblBlankDiameter / 2
            If dblBlankDiameter < dblMajorDiameterAvg Then dblBlankRadius = (dblMajorDiameterAvg / 2) + 1

            ' If the minor diameter option is 0, or matches none of the three cases, ptY stays 0
            ' and the profile reaches the axis, giving a solid blank.
            If Not objOptions.Component_Creation_Minor_Diameter_Int = 0 Then


                If objOptions.Component_Creation_Minor_Diameter_Int = Options.MMCminorDia.Use_Average_Minor_Diameter Then
                    ' Dividing the sum by 4 gives the average diameter halved, which is a radius.
                    ' For example, a maximum of 1.9 and a minimum of 1.8 give 0.925.
                    ptY = (dblMinorDiameterMax + dblMinorDiameterMin) / 4
                ElseIf objOptions.Component_Creation_Minor_Diameter_Int = Options.MMCminorDia.Use_Maximum_Minor_Diameter Then
                    ptY = dblMinorDiameterMax / 2
                ElseIf objOptions.Component_Creation_Minor_Diameter_Int = Options.MMCminorDia.Use_Minimum_Minor_Diameter Then
                    ptY = dblMinorDiameterMin / 2
                End If
            End If

            If Not m_colRevolveEntities Is Nothing Then
                For g = 0 To m_colRevolveEntities.Count
                    m_colRevolveEntities.Remove(0)
                Next g
            End If
            ln = New LineCI
            colSketch = New Collection

            ' Each line is added and then fetched back through Item(Count), which is the element
            ' just added, because VB Collection indexes start at 1. The four lines run end to
            ' start, so the loop closes at (-dblMidPlane, ptY).
            colSketch.Add(New LineCI)
            ln = colSketch.Item(colSketch.Count)
            ln.Xs = -dblCZGages
            ln.Ys = ptY
            ln.Xe = -dblCZGages
            ln.Ye = dblBlankRadius
            ln.Restraint(0) = LineCI.Restraints.Vertical
            ln.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
            ln.DimensionPartner(0) = 0
            ln.DimensionName(0) = "Side1"
            ' The dimension text sits at twice the line's X and at half its height, so it is drawn
            ' outside the side line at about mid-span.
            ln.DimX(0) = ln.Xe * 2
            ln.DimY(0) = ln.Ye / 2

            colSketch.Add(New LineCI)
            ln = colSketch.Item(colSketch.Count)
            ln.Xs = -dblCZGages
            ln.Ys = dblBlankRadius
            ln.Xe = dblCZGages
            ln.Ye = dblBlankRadius
            ln.Restraint(0) = LineCI.Restraints.Horizontal
            ln.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
            ln.DimensionPartner(0) = 0
            ln.DimensionPartner(0) = 0
            ln.DimensionName(0) = "BlankRadius"
            ln.DimX(0) = ln.Xs * 2
            ln.DimY(0) = ln.Ye / 2

            colSketch.Add(New LineCI)
            ln = colSketch.Item(colSketch.Count)
            ln.Xs = dblCZGages
            ln.Ys = dblBlankRadius
            ln.Xe = dblCZGages
            ln.Ye = ptY
            ln.Restraint(0) = LineCI.Restraints.Vertical
            ln.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
            ln.DimensionPartner(0) = 0
            ln.DimensionName(0) = "Side2"
            ln.DimX(0) = ln.Xe * 2
            ln.DimY(0) = ln.Ye / 2

            colSketch.Add(New LineCI)
            ln = colSketch.Item(colSketch.Count)
            ln.Xs = dblCZGages
            ln.Ys = ptY
            ln.Xe = -dblCZGages
            ln.Ye = ptY
            ln.Restraint(0) = LineCI.Restraints.Horizontal
            ln.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
            ln.DimensionPartner(0) = 0
            ln.DimensionPartner(0) = 0
            ln.DimensionName(0) = "MinorRadius"
            ln.DimX(0) = ln.Xs * 2
            ln.DimY(0) = ln.Ye / 2
            Return colSketch
        End Get
    End Property
    ''' <summary>
    ''' Builds the plug gage version of the part. The blank comes from colRevolveEntitiesGoNoGo and
    ''' the teeth are added as material (IsCut False), because a plug gage carries external teeth
    ''' that enter the internal spline. The part and feature names come from the gage type, so each
    ''' gage kind gets a distinct part name.
    ''' </summary>
    Public Overloads ReadOnly Property PartCADGoNoGo(ByVal myAP As AssyPosition, ByVal blnForDXF As Boolean) As PartFeaturesALL
        Get
            '*********************************************************************************************************************************************************************************************************************
            'Purpose: To collect all the part data into one object so that it can be picked up by CAD.
            'Parameters: myAP and blnForDXF.  This is not currently used but Assemblies will need some positioning parameters that
            'will be brought in here.  The blnForDXF boolean may be used to configure the Part object to generate CAD data for a
            'DXF file.  If the CAD type requires different than normal data, then this boolean can be used to configure the part
            'object differently for a DXF generation.
            'Returns: Part object to CAD
            '*********************************************************************************************************************************************************************************************************************
            Dim intDegrees As Single = 360
            Dim PartToCAD As New PartFeaturesALL
            PartToCAD.Units = Inch
            PartToCAD.PartName = Spline_Gages_INT.ToString
            Dim LineAxis As New LineCI
            PartToCAD.SketchRevolveBase.Name = Spline_Gages_INT.ToString
            ' Construction axis from (0,0) to (1,0). The revolve sweeps 360 degrees around the X
            ' axis, so the sketch's Y values become radii.
            PartToCAD.SketchRevolveBase.SketchCI.Entities = colRevolveEntitiesGoNoGo
            LineAxis.Xs = 0
            LineAxis.Ys = 0
            LineAxis.Xe = 1
            LineAxis.Ye = 0
            LineAxis.Restraint(0) = LineCI.Restraints.Fixed
            LineAxis.Construction = True
            PartToCAD.SketchRevolveBase.Axis = LineAxis
            PartToCAD.SketchRevolveBase.Degrees = intDegrees
            PartToCAD.SketchRevolveBase.IsCut = False
            PartToCAD.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
            Dim dblPinDiam As Double
            Dim dblDistOverPins As Double, dblMeasuredWithGagePin As Double
            Dim W As Double
            ' GetGageDimensionsINT fills the pin diameter, the distance over pins, the measured
            ' value and W, but only W is used below.
            GetGageDimensionsINT(dblPinDiam, dblDistOverPins, dblMeasuredWithGagePin, W)
            ' For the ANSI module standard, the width table in GetGageDimensionsINT_ANSI_B92_2_mm
            ' replaces the W just obtained.
            If Me.Standard = InternationalStandard.ANSI_Module_B92_2M_1980_R1989 Then
                GetGageDimensionsINT_ANSI_B92_2_mm(W)
            End If

            PartToCAD.SketchExtrudeTooth.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            ' Half of W goes on each side of the Front plane, so the tooth boss is symmetric with
            ' total width W. For example, W = 12 gives 6 each way.
            PartToCAD.SketchExtrudeTooth.Depth1 = W / 2
            PartToCAD.SketchExtrudeTooth.Depth2 = W / 2
            PartToCAD.SketchExtrudeTooth.intSideSE = 2

            PartToCAD.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & strName
            PartToCAD.SketchExtrudeTooth.SketchCI.Entities = colToothEntities
            PartToCAD.SketchExtrudeTooth.SketchCI.SketchName = "SketchTooth" & strName
            PartToCAD.SketchExtrudeTooth.Name = "ToothExtrudeBoss" & strName
            PartToCAD.SketchExtrudeTooth.IsCut = False
            PartToCAD.Pattern.Name = "Pattern" & strName
            ' The pattern step is in radians. For example, 24 teeth give 2π/24 ≈ 0.2618 rad, which
            ' is 15°.
            PartToCAD.Pattern.RepeatIncrement = (2 * Math.PI) / intNumberOfTeeth
            PartToCAD.Pattern.dblPatternRadius = dblPitchDiameter / 2
            PartToCAD.Pattern.PatternType = EntitiesCI.PatternType.Circular
            PartToCAD.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
            PartToCAD.Pattern.TeethToPattern = intTeethToPattern
            ' The sector count is set to 0 here, and this builder adds no separate sector pattern;
            ' the full pattern uses intTeethToPattern.
            PartToCAD.Pattern.TeethToPatternGoNoGoSector = 0

            PartToCAD.AuxiliarySketch.SketchCI.Entities = colAuxiliarySketch
            PartToCAD.AuxiliarySketch.SketchCI.SketchName = "AuxiliarySketch" & strName
            PartToCAD.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            PartToCAD.AuxiliarySketch.Depth1 = 0
            PartToCAD.AuxiliarySketch.Depth2 = 0

            ' The Keyway slot carries the relief cut sketch taken from colGoNoGoEntitiesRelief;
            ' only its names change with the gage type.
            PartToCAD.Keyway.SketchCI.Entities = colGoNoGoEntitiesRelief
            PartToCAD.Keyway.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            PartToCAD.Keyway.IsCut = True

            ' A Go composite gage labels the cut as a sector relief; all other gage types label it
            ' as a TIF relief.
            If Me.Spline_Gages_INT = CADCreatingGoNoGo.Go_Composite_Plug_Gage Then
                PartToCAD.Keyway.SketchCI.SketchName = "SectorReliefSketch"
                PartToCAD.Keyway.Name = "SectorRelief"
            Else
                PartToCAD.Keyway.SketchCI.SketchName = "TIFReliefSketch"
                PartToCAD.Keyway.Name = "TIFRelief"
            End If

            Return PartToCAD
        End Get
    End Property


    ''' <summary>
    ''' Returns a closed rectangle spanning the face width, running from the form radius out to the
    ''' form radius plus two addenda, for use as a revolve cut profile.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public ReadOnly Property colCutRevolveEntities() As Collection
        Get
            Dim ln As New LineCI
            Dim colSketch As New Collection
            Dim ptY As Double
            Dim dblBoreRadius As Double
            ptY = dblFormDiameter / 2
            ' Example: a form diameter of 1.9 and an addendum of 0.05 give ptY = 0.95 and a bore
            ' radius of 0.95 + 0.1 = 1.05.
            dblBoreRadius = (dblFormDiameter / 2) + (dblAddendum * 2)
            Dim XsNow As Double, XeNow As Double
            XeNow = dblFaceWidth / 2
            XsNow = -dblFaceWidth / 2
            colSketch.Add(New LineCI)
            ln = colSketch.Item(colSketch.Count)
            ln.Xs = XsNow
            ln.Ys = ptY
            ln.Xe = XeNow
            ln.Ye = ptY
            ln.Restraint(0) = LineCI.Restraints.Horizontal
            ' The first, bottom line is both horizontal and fixed, which anchors the profile at
            ' the form radius so the other lines are located by their dimensions.
            ln.Restraint(1) = LineCI.Restraints.Fixed


            colSketch.Add(New LineCI)
            ln = colSketch.Item(colSketch.Count)
            ln.Xs = XeNow
            ln.Ys = ptY
            ln.Xe = XeNow
            ln.Ye = dblBoreRadius
            ln.Restraint(0) = LineCI.Restraints.Vertical
            ln.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
            ln.DimensionPartner(0) = 0
            ln.DimensionName(0) = "BoreSide1"

            ln.DimX(0) = ln.Xe * 0.5
            ln.DimY(0) = ln.Ye * 0.5
            ' This side line carries a second dimension as a free vertical length named BoreSide3,
            ' placed at twice its X so it sits clear of BoreSide1.
            ln.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
            ln.DimensionName(1) = "BoreSide3"
            ln.DimX(1) = ln.Xe * 2
            ln.DimY(1) = ln.Ye * 0.5

            colSketch.Add(New LineCI)
            ln = colSketch.Item(colSketch.Count)
            ln.Xs = XeNow
            ln.Ys = dblBoreRadius
            ln.Xe = XsNow
            ln.Ye = dblBoreRadius
            ln.Restraint(0) = LineCI.Restraints.Horizontal

            colSketch.Add(New LineCI)
            ln = colSketch.Item(colSketch.Count)
            ln.Xs = XsNow
            ln.Ys = dblBoreRadius
            ln.Xe = XsNow
            ln.Ye = ptY
            ln.Restraint(0) = LineCI.Restraints.Vertical
            ln.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
            ln.DimensionPartner(0) = 0
            ln.DimensionName(0) = "BoreSide2"

            ' Unlike the first side, this dimension's Y position uses the start point, which here
            ' is the bore radius end of the line.
            ln.DimX(0) = ln.Xs * 0.5
            ln.DimY(0) = ln.Ys * 0.5

            Return colSketch
        End Get
    End Property
    ''' <summary>
    ''' Entry point for CAD. For the plain spline it revolves a blank and cuts the teeth through the
    ''' face width. Any gage setting returns PartCADGoNoGo with the same arguments instead.
    ''' </summary>
    Public Overloads ReadOnly Property PartCAD(ByVal myAP As AssyPosition, ByVal blnForDXF As Boolean) As PartFeaturesALL
        Get
            '*********************************************************************************************************************************************************************************************************************
            'Purpose: To collect all the part data into one object so that it can be picked up by CAD.
            'Parameters: myAP and blnForDXF.  This is not currently used but Assemblies will need some positioning parameters that
            'will be brought in here.  The blnForDXF boolean may be used to configure the Part object to generate CAD data for a
            'DXF file.  If the CAD type requires different than normal data, then this boolean can be used to configure the part
            'object differently for a DXF generation.
            'Returns: Part object to CAD
            '*********************************************************************************************************************************************************************************************************************
            If Me.Spline_Gages_INT = CADCreatingGoNoGo.NotCreatingGoNoGo Then

                ' Declared Single, but it holds a whole number of degrees; 360 gives a full
                ' revolve.
                Dim intDegrees As Single = 360
                Dim PartToCAD As New PartFeaturesALL
                PartToCAD.Units = Inch
                PartToCAD.PartName = strName
                Dim LineAxis As New LineCI
                PartToCAD.SketchRevolveBase.Name = strName.ToString
                PartToCAD.SketchRevolveBase.SketchCI.Entities = colRevolveEntities
                LineAxis.Xs = 0
                LineAxis.Ys = 0
                LineAxis.Xe = 1
                LineAxis.Ye = 0
                LineAxis.Restraint(0) = LineCI.Restraints.Fixed
                LineAxis.Construction = True
                PartToCAD.SketchRevolveBase.Axis = LineAxis
                PartToCAD.SketchRevolveBase.Degrees = intDegrees
                PartToCAD.SketchRevolveBase.IsCut = False
                PartToCAD.SketchRevolveBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right

                PartToCAD.SketchExtrudeTooth.SketchCI.Plane = PlanesCI.Front
                ' The face width is split evenly about the Front plane, so the tooth cut runs
                ' dblFaceWidth in total, half on each side.
                PartToCAD.SketchExtrudeTooth.Depth1 = dblFaceWidth / 2
                PartToCAD.SketchExtrudeTooth.Depth2 = dblFaceWidth / 2

                ' For the spline itself the tooth sketch is cut from the blank, forming the
                ' spaces; the gage builder uses the same sketch as a boss.
                PartToCAD.SketchExtrudeTooth.IsCut = True
                PartToCAD.SketchExtrudeTooth.intSideSE = 2

                PartToCAD.SketchRevolveBase.SketchCI.SketchName = "SketchRevolve" & strName
                PartToCAD.SketchExtrudeTooth.SketchCI.Entities = colToothEntities
                PartToCAD.SketchExtrudeTooth.SketchCI.SketchName = "SketchTooth" & strName
                PartToCAD.SketchExtrudeTooth.Name = "ToothExtrudeCut" & strName
                PartToCAD.Pattern.Name = "Pattern" & strName
                ' Same radian step as the gage build: 2π divided by intNumberOfTeeth, patterned at
                ' the pitch radius.
                PartToCAD.Pattern.RepeatIncrement = (2 * Math.PI) / intNumberOfTeeth
                PartToCAD.Pattern.dblPatternRadius = dblPitchDiameter / 2
                PartToCAD.Pattern.PatternType = EntitiesCI.PatternType.Circular
                PartToCAD.Pattern.Plane = PartFeaturesALL.PlanesCI.Front
                PartToCAD.Pattern.TeethToPattern = intTeethToPattern

                PartToCAD.AuxiliarySketch.SketchCI.Entities = colAuxiliarySketch
                PartToCAD.AuxiliarySketch.SketchCI.SketchName = "AuxiliarySketch" & strName
                PartToCAD.AuxiliarySketch.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
                PartToCAD.AuxiliarySketch.Depth1 = 0
                PartToCAD.AuxiliarySketch.Depth2 = 0

                Return PartToCAD
            Else
                ' Both arguments are passed through unchanged.
                Return PartCADGoNoGo(myAP, blnForDXF)

            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the single tooth space sketch patterned by both part builders. For SAE it draws a
    ''' straight-sided slot closed by an arc on the nominal circle. For other standards it draws an
    ''' involute curve from myDB closed by an arc centred on the axis.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public ReadOnly Property colToothEntities() As Collection
        Get
            Dim ln As New LineCI
            Dim arcLine As New ArcByCSECI
            Dim dblRadius As Double = 0
            Dim colSketch As New Collection
            Dim eSpline As SplineCI = Nothing

            If Standard = InternationalStandard.SAE Then
                Dim dblTopWidth As Double
                Dim dblFilletRadius As Double
                ' Half the maximum space width becomes the slot's half-height, and the fillet
                ' value sets the X of its inner vertical side. For example, a minor diameter of
                ' 1.8 gives 0.72.
                dblTopWidth = dblMaxActualSpaceWidth / 2
                dblFilletRadius = dblMinorDiameter / 2.5
                dblRadius = dblDiameterNominalSAE / 2
                ' The X where the line y = ±dblTopWidth meets the nominal circle. For example, r =
                ' 1.0 and a half-width of 0.1 give √(1 − 0.01) ≈ 0.995, so the arc ends sit
                ' exactly on that circle.
                Dim dblWidth As Double = Math.Sqrt((dblRadius ^ 2) - (dblTopWidth ^ 2))

                'Arc Line 1
                colSketch.Add(New ArcByCSECI)
                ' The arc runs from (w, −t) to (w, t) about the origin, direction 1, closing the
                ' slot's outer end. Its diameter dimension and concentric relation tie it to the
                ' axis.
                arcLine = colSketch.Item(colSketch.Count)
                arcLine.Xs = dblWidth
                arcLine.Ys = -dblTopWidth
                arcLine.Xe = dblWidth
                arcLine.Ye = dblTopWidth
                arcLine.Xc = 0
                arcLine.Yc = 0
                arcLine.Direction = 1

                arcLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Diameter
                arcLine.DimX(0) = dblWidth * 0.5
                arcLine.DimY(0) = dblWidth * 0.5
                arcLine.DimensionName(0) = "NominalDiameter"
                arcLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Concentric
                arcLine.DimensionPartner(1) = 0

                'Line2
                colSketch.Add(New LineCI)
                ln = colSketch.Item(colSketch.Count)

                ' The three lines trace the slot: bottom edge inward to dblFilletRadius, up the
                ' inner side, then back out along the top edge to the arc's end. This keeps the
                ' loop closed.
                ln.Xs = dblWidth
                ln.Ys = -dblTopWidth
                ln.Xe = dblFilletRadius
                ln.Ye = -dblTopWidth
                ln.Restraint(0) = LineCI.Restraints.Horizontal
                ln.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
                ln.DimensionPartner(0) = 0

                ln.DimX(0) = dblWidth * 1.1
                ln.DimY(0) = -dblTopWidth * 3
                ln.DimensionName(0) = "Width1"

                'Line3

                colSketch.Add(New LineCI)
                ln = colSketch.Item(colSketch.Count)
                ln.Xs = dblFilletRadius
                ln.Ys = -dblTopWidth
                ln.Xe = dblFilletRadius
                ln.Ye = dblTopWidth
                ln.Restraint(0) = LineCI.Restraints.Vertical
                ln.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                ln.DimensionPartner(0) = 0

                ln.DimX(0) = dblWidth * 0.5
                ln.DimY(0) = dblTopWidth * 3
                ln.DimensionName(0) = "Clearance"


                'Line4

                colSketch.Add(New LineCI)
                ln = colSketch.Item(colSketch.Count)
                ln.Xs = dblFilletRadius
                ln.Ys = dblTopWidth
                ln.Xe = dblWidth
                ln.Ye = dblTopWidth
                ln.Restraint(0) = LineCI.Restraints.Horizontal
                ln.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
                ln.DimensionPartner(0) = 0

                ln.DimX(0) = dblWidth * 1.1
                ln.DimY(0) = dblTopWidth * 3
                ln.DimensionName(0) = "Width2"
            Else
                'Create Calculate Arc.  This will recalculate the height of the arc when the component is resized
                colSketch.Add(New SplineCI)
                ' The three flags are raised only for the duration of the myDB call that supplies
                ' the spline's point data, then lowered again. Code that reads them during that
                ' call therefore sees a model being created.
                eSpline = colSketch.Item(colSketch.Count)
                Recalculate = True
                frmGearTrax.blnCreatingModel = True
                CreatingNewComponent = True
                eSpline.DB = Me.myDB(False)
                CreatingNewComponent = False
                frmGearTrax.blnCreatingModel = False
                eSpline.Construction = False
                eSpline.Is2d = True
                ' When the option is on, the involute is fixed in the sketch; otherwise it is left
                ' free.
                If objOptions.Constrain_Involute_Sketch = True Then
                    eSpline.Restraint(0) = EntitiesCI.Restraints.Fixed
                Else
                    eSpline.Restraint(0) = EntitiesCI.Restraints.None
                End If
                colSketch.Add(New ArcByCSECI)
                arcLine = colSketch.Item(colSketch.Count)
                Dim arrPn(1) As Double
                ' The first two values of myDB's result are used as an (x, y) point. The arc runs
                ' from (x, −y) to (x, y) around the origin, so it lies on the circle of radius
                ' √(x² + y²) and is mirrored about the X axis.
                arrPn = Me.myDB(False)
                arcLine.Xs = arrPn(0)
                arcLine.Ys = -arrPn(1)
                arcLine.Xe = arrPn(0)
                arcLine.Ye = arrPn(1)
                arcLine.Xc = 0
                arcLine.Yc = 0
                arcLine.Direction = 1

                ' Only a concentric relation is set. The arc's radius follows from its end points
                ' rather than from a named dimension, as in the SAE branch.
                arcLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Concentric
                arcLine.DimensionPartner(0) = 0
            End If
            Return colSketch
        End Get
    End Property
#End Region

End Class
