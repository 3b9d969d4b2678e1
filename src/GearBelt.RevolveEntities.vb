' Builds sketch geometry from the object's current dimension fields, creating a new Collection on
' every read. The outline getter picks one branch by Flange_Creation and fills a small table of
' X/Y points. It then walks those points into LineCI and ArcByCSECI entities, each starting where
' the previous one ended. The +X half is mirrored to −X, and a final line along Y = 0 closes the
' loop. Each entity gets restraints, named dimensions and partner numbers, which on the mirrored
' side match how many entities back the counterpart sits, so adding or removing an entity shifts
' them. The tooth getter pairs a spline from the class's default indexed property with an arc
' centred on the origin.
Imports System.ComponentModel

Partial Public Class GearBelt
    Inherits HubBore

    ''' <summary>
    ''' Browsable(False) from System.ComponentModel keeps this property out of property-grid style
    ''' browsing. The getter builds its result fresh from dblPulleyWidth, the flange and blank
    ''' fields and Belt_Pitch. A Flange_Creation value that no branch matches returns an empty
    ''' Collection.
    ''' </summary>
    <Browsable(False)>
    Public Property colRevolveGearBelt As Collection
        Get

            Dim m As Single = Inch 'm preceded by digit implys multiply so m should always be capatalized to avoid confusion

            Dim myLine As New LineCI
            Dim myArc As New ArcByCSECI

            Dim ThisCollection As New Collection

            ' Standard flange: nine table points give 16 entities. Entities 1–7 run up the +X
            ' side, 8 crosses the top, 9–15 retrace the same points at −X, and 16 closes along the
            ' axis.
            If Flange_Creation = FlangeCreation.Standard_Flange Then

                '# of rows must match entries)
                Dim Entries(9, 1) As Double
                ' Column 0 holds X and column 1 holds Y. Row 0 is never filled or read in this
                ' branch. With dblPulleyWidth 1.0, rows 1–3 all sit at X = 0.5 except row 3, which
                ' moves in by dblFlangeInset.
                Entries(1, 0) = dblPulleyWidth / 2 : Entries(1, 1) = 0
                Entries(2, 0) = dblPulleyWidth / 2 : Entries(2, 1) = dblFlangeID / 2
                Entries(3, 0) = dblPulleyWidth / 2 - dblFlangeInset : Entries(3, 1) = dblFlangeID / 2
                Entries(4, 0) = dblPulleyWidth / 2 - dblFlangeInset : Entries(4, 1) = dblFlangeDiaAtOutsideBend / 2
                Entries(5, 0) = dblFlangeTipAtOutside : Entries(5, 1) = dblFlangeTipDiaAtOutside / 2
                Entries(6, 0) = dblFlangeTipAtOD : Entries(6, 1) = dblFlangeOD / 2
                Entries(7, 0) = dblToothWidth / 2 : Entries(7, 1) = dblPitchDiameter / 2
                ' The top of the outline sits half a thousandth of an Inch below the blank radius.
                ' With Inch as 1 and dblBlankOD 1.5, Y is 0.75 − 0.0005 = 0.7495. The other
                ' branches repeat the same offset, so a change here must be matched there.
                Entries(8, 0) = dblToothWidth / 2 : Entries(8, 1) = dblBlankOD / 2 - 0.0005 * Inch
                ' Only the Y of row 9 is read, as the end height of the top crossing line and the
                ' start of its mirror. Its X of 0 is not used.
                Entries(9, 0) = 0 : Entries(9, 1) = dblBlankOD / 2 - 0.0005 * Inch

                ' Each entity is added first and then fetched back with Item(Count). VB's
                ' Collection is 1-based, so Count is the entity just added, and myLine is then
                ' filled in.
                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = Entries(1, 0) : myLine.Ys = Entries(1, 1)
                myLine.Xe = Entries(2, 0) : myLine.Ye = Entries(2, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                myLine.DimensionPartner(0) = 0
                myLine.DimensionName(0) = "GearBeltSide1"
                ' Placement comes from the line's own ends. With X = 0.5 and an end Y of 0.6, DimX
                ' is 1.0 and DimY is 0.3. Index 0 holds the first dimension on a line and index 1
                ' the second.
                myLine.DimX(0) = myLine.Xs * 2
                myLine.DimY(0) = myLine.Ye / 2


                ' This horizontal step at the flange inner radius moves in by the inset. It needs
                ' no dimension of its own because its ends are fixed by the neighbouring vertical
                ' lines.
                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = Entries(2, 0) : myLine.Ys = Entries(2, 1)
                myLine.Xe = Entries(3, 0) : myLine.Ye = Entries(3, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal

                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = Entries(3, 0) : myLine.Ys = Entries(3, 1)
                myLine.Xe = Entries(4, 0) : myLine.Ye = Entries(4, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                myLine.DimensionPartner(0) = 0
                myLine.DimensionName(0) = "GearBeltFlange1OutsideWidth"
                myLine.DimX(0) = myLine.Xs * 2
                myLine.DimY(0) = myLine.Ye / 2
                ' The inset face carries a second, free vertical dimension, placed at mid-height:
                ' (Ys + Ye) / 2.
                myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                myLine.DimensionName(1) = "GearBeltFlange1OutsideLength"
                myLine.DimX(1) = myLine.Xs * 4
                myLine.DimY(1) = (myLine.Ys + myLine.Ye) / 2

                ' The sloped line from the bend to the outer tip has two free-length dimensions,
                ' one horizontal and one vertical. Its placement formulas use Ye and the X
                ' midpoint in the opposite roles from the vertical lines.
                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = Entries(4, 0) : myLine.Ys = Entries(4, 1)
                myLine.Xe = Entries(5, 0) : myLine.Ye = Entries(5, 1)
                myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                myLine.DimensionName(0) = "GearBeltFlange1X"
                myLine.DimX(0) = myLine.Ye * 2
                myLine.DimY(0) = (myLine.Xe + myLine.Xs) / 2
                myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                myLine.DimensionName(1) = "GearBeltFlange1Y"
                myLine.DimX(1) = (myLine.Ys + myLine.Ye) / 2
                myLine.DimY(1) = myLine.Xs * 4

                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = Entries(5, 0) : myLine.Ys = Entries(5, 1)
                myLine.Xe = Entries(6, 0) : myLine.Ye = Entries(6, 1)
                myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Perpendicular
                ' Partner 1 refers to the entity just before, the sloped line, so the tip line is
                ' held perpendicular to it.
                myLine.DimensionPartner(0) = 1

                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = Entries(6, 0) : myLine.Ys = Entries(6, 1)
                myLine.Xe = Entries(7, 0) : myLine.Ye = Entries(7, 1)
                ' For MXL and XXL pitches the parallel link to the sloped face two entities back
                ' is left out. The angled thickness dimension below is applied for every pitch.
                If Belt_Pitch <> BeltPitch.MXL_Pitch_0_080in And Belt_Pitch <> BeltPitch.XXL_Pitch_0_0816in Then
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Parallel
                    myLine.DimensionPartner(0) = 2
                End If
                myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthAngle
                myLine.DimensionPartner(1) = 2
                myLine.DimensionName(1) = "GearBeltFlangeThickness"
                myLine.DimX(1) = (myLine.Ys + myLine.Ye) / 2
                myLine.DimY(1) = myLine.Xs * 4


                ' This is the inner flange face at half the tooth width. It runs from the pitch
                ' radius up to the blank top and carries both the tooth-width and flange-inside
                ' dimensions.
                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = Entries(7, 0) : myLine.Ys = Entries(7, 1)
                myLine.Xe = Entries(8, 0) : myLine.Ye = Entries(8, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                myLine.DimensionPartner(0) = 0
                myLine.DimensionName(0) = "GearBeltToothWidth1"
                myLine.DimX(0) = myLine.Xs * 2
                myLine.DimY(0) = myLine.Ye / 2
                myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthVertical
                myLine.DimensionPartner(1) = 2
                myLine.DimensionName(1) = "GearBeltFlangeInside"
                myLine.DimX(1) = (myLine.Ys + myLine.Ye) / 2
                myLine.DimY(1) = myLine.Xs * 4

                ' The top line crosses from +X to −X at the blank radius. Entries(9, 1) equals
                ' Entries(8, 1), so the line stays horizontal. Its Vertical dimension with partner
                ' −1 is the one named GearBeltOutsideDiameter.
                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = Entries(8, 0) : myLine.Ys = Entries(8, 1)
                myLine.Xe = -Entries(8, 0) : myLine.Ye = Entries(9, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
                myLine.DimensionPartner(0) = -1
                myLine.DimensionName(0) = "GearBeltOutsideDiameter"
                myLine.DimX(0) = myLine.Xs * 2
                myLine.DimY(0) = myLine.Ye / 2

                ' From here on, points are the negated-X copies of rows 8 back to 1. Equal links
                ' tie each entity to its +X counterpart: the ninth entity with partner 2 refers
                ' back to the seventh.
                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = -Entries(8, 0) : myLine.Ys = Entries(9, 1)
                myLine.Xe = -Entries(7, 0) : myLine.Ye = Entries(7, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                myLine.DimensionPartner(0) = 0
                myLine.DimensionName(0) = "GearBeltToothWidth2"
                myLine.DimX(0) = myLine.Xs * 2
                myLine.DimY(0) = myLine.Ye / 2
                myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Equal
                myLine.DimensionPartner(1) = 2

                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = -Entries(7, 0) : myLine.Ys = Entries(7, 1)
                myLine.Xe = -Entries(6, 0) : myLine.Ye = Entries(6, 1)
                ' This is the tenth entity, and 10 − 4 = 6 points to the E6–E7 back face it
                ' mirrors.
                myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                myLine.DimensionPartner(0) = 4

                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = -Entries(6, 0) : myLine.Ys = Entries(6, 1)
                myLine.Xe = -Entries(5, 0) : myLine.Ye = Entries(5, 1)
                myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                ' &H6 is 6. The eleventh entity minus 6 gives the fifth, the tip line.
                myLine.DimensionPartner(0) = &H6
                ' The perpendicular and parallel links on this side are skipped for MXL and XXL
                ' pitches, matching the +X side.
                If Belt_Pitch <> BeltPitch.MXL_Pitch_0_080in And Belt_Pitch <> BeltPitch.XXL_Pitch_0_0816in Then
                    myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Perpendicular
                    myLine.DimensionPartner(1) = 1
                End If

                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = -Entries(5, 0) : myLine.Ys = Entries(5, 1)
                myLine.Xe = -Entries(4, 0) : myLine.Ye = Entries(4, 1)
                If Belt_Pitch <> BeltPitch.MXL_Pitch_0_080in And Belt_Pitch <> BeltPitch.XXL_Pitch_0_0816in Then
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Parallel
                    myLine.DimensionPartner(0) = 2
                End If
                myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.FreeLengthHorizontal
                myLine.DimensionName(1) = "GearBeltFlange2X"
                myLine.DimX(1) = myLine.Ye * 2
                myLine.DimY(1) = (myLine.Xe + myLine.Xs) / 2

                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = -Entries(4, 0) : myLine.Ys = Entries(4, 1)
                myLine.Xe = -Entries(3, 0) : myLine.Ye = Entries(3, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                myLine.DimensionPartner(0) = 0
                myLine.DimensionPartner(0) = 0
                myLine.DimensionName(0) = "GearBeltFlange2OutsideWidth"
                myLine.DimX(0) = myLine.Xs * 2
                myLine.DimY(0) = myLine.Ye / 2
                myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Equal
                ' Partner 10 from the thirteenth entity reaches the third, the +X inset face.
                myLine.DimensionPartner(1) = 10

                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = -Entries(3, 0) : myLine.Ys = Entries(3, 1)
                myLine.Xe = -Entries(2, 0) : myLine.Ye = Entries(2, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                ' &HC is 12, so the fourteenth entity is made equal to the second, the +X
                ' horizontal step.
                myLine.DimensionPartner(0) = &HC

                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = -Entries(2, 0) : myLine.Ys = Entries(2, 1)
                myLine.Xe = -Entries(1, 0) : myLine.Ye = Entries(1, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Vertical

                ' The closing line runs along Y = 0 from −W/2 back to the first point (W/2, 0), so
                ' the loop is closed. It is both horizontal and fixed, which anchors the whole
                ' outline.
                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = -Entries(1, 0) : myLine.Ys = Entries(1, 1)
                myLine.Xe = Entries(1, 0) : myLine.Ye = Entries(1, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                myLine.Restraint(1) = EntitiesCI.Restraints.Fixed

            ElseIf Flange_Creation = FlangeCreation.No_Flange Then


                '# of rows must match entries)
                Dim Entries(3, 1) As Double
                ' No flange: only rows 1 and 2 are read, and rows 0 and 3 are filled but unused.
                ' The result is a four-line rectangle. With W = 1, dblBlankOD = 2 and Inch as 1,
                ' the corners are (±0.5, 0) and (±0.5, 0.9995).
                Entries(0, 0) = 0 : Entries(0, 1) = 0
                Entries(1, 0) = dblPulleyWidth / 2 : Entries(1, 1) = 0
                Entries(2, 0) = dblPulleyWidth / 2 : Entries(2, 1) = dblBlankOD / 2 - 0.0005 * Inch
                Entries(3, 0) = 0 : Entries(3, 1) = 0

                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = Entries(1, 0) : myLine.Ys = Entries(1, 1)
                myLine.Xe = Entries(2, 0) : myLine.Ye = Entries(2, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                myLine.DimensionPartner(0) = 0
                myLine.DimensionName(0) = "GearBeltSide1"
                myLine.DimX(0) = myLine.Xs * 2
                myLine.DimY(0) = myLine.Ye / 2

                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = Entries(2, 0) : myLine.Ys = Entries(2, 1)
                myLine.Xe = -Entries(2, 0) : myLine.Ye = Entries(2, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
                myLine.DimensionPartner(0) = -1
                myLine.DimensionName(0) = "GearBeltOutsideDiameter"
                myLine.DimX(0) = myLine.Xs * 2
                myLine.DimY(0) = myLine.Ye / 2

                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = -Entries(2, 0) : myLine.Ys = Entries(2, 1)
                myLine.Xe = -Entries(1, 0) : myLine.Ye = Entries(1, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                myLine.DimensionPartner(0) = 0
                myLine.DimensionName(0) = "GearBeltSide2"
                myLine.DimX(0) = myLine.Xs * 2
                myLine.DimY(0) = myLine.Ye / 2
                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = -Entries(1, 0) : myLine.Ys = Entries(1, 1)
                myLine.Xe = Entries(1, 0) : myLine.Ye = Entries(1, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                myLine.Restraint(1) = EntitiesCI.Restraints.Fixed

            ElseIf Flange_Creation = FlangeCreation.Cast_Flange Or Flange_Creation = FlangeCreation.Single_Cast_Flange Then


                ' Condition is the fillet radius between the flange top and its inner face. With a
                ' thickness of 0.25 it is 0.05, and it is subtracted and added so that the arc
                ' fits exactly in the corner.
                Dim Condition As Double = dblFlangeThickness / 5
                '# of rows must match entries)
                Dim Entries(6, 1) As Double
                Entries(1, 0) = dblPulleyWidth / 2 : Entries(1, 1) = 0
                Entries(2, 0) = dblPulleyWidth / 2 : Entries(2, 1) = dblFlangeOD / 2
                ' Worked example with W = 1, thickness 0.25 and OD 2: E2 is (0.5, 1.0), E3 is
                ' (0.3, 1.0) and E4 is (0.25, 0.95). Only rows 1–5 are used here.
                Entries(3, 0) = dblPulleyWidth / 2 - dblFlangeThickness + Condition : Entries(3, 1) = dblFlangeOD / 2
                Entries(4, 0) = dblPulleyWidth / 2 - dblFlangeThickness : Entries(4, 1) = dblFlangeOD / 2 - Condition
                Entries(5, 0) = dblPulleyWidth / 2 - dblFlangeThickness : Entries(5, 1) = dblBlankOD / 2 - 0.0005 * Inch

                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = Entries(1, 0) : myLine.Ys = Entries(1, 1)
                myLine.Xe = Entries(2, 0) : myLine.Ye = Entries(2, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                myLine.DimensionPartner(0) = 0
                myLine.DimensionName(0) = "GearBeltSide1"
                myLine.DimX(0) = myLine.Xs * 2
                myLine.DimY(0) = myLine.Ye / 2

                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = Entries(2, 0) : myLine.Ys = Entries(2, 1)
                myLine.Xe = Entries(3, 0) : myLine.Ye = Entries(3, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal

                ThisCollection.Add(New ArcByCSECI)
                myArc = ThisCollection.Item(ThisCollection.Count)
                myArc.Xs = Entries(3, 0) : myArc.Ys = Entries(3, 1)
                myArc.Xe = Entries(4, 0) : myArc.Ye = Entries(4, 1)
                ' The centre is (E3 X, E4 Y). In the example that is (0.3, 0.95), which is 0.05
                ' from both ends, so the arc is a quarter circle of radius Condition.
                myArc.Xc = Entries(3, 0) : myArc.Yc = Entries(4, 1)
                myArc.Direction = 1
                ' The arc is tangent to the flange top line just before it, and its diameter is
                ' dimensioned by name.
                myArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Tangent
                myArc.DimensionPartner(0) = 1
                myArc.DimensionOrient(1) = EntitiesCI.DimensionOrient.Diameter
                myArc.DimensionName(1) = "GearBeltFilletDiameter"

                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = Entries(4, 0) : myLine.Ys = Entries(4, 1)
                myLine.Xe = Entries(5, 0) : myLine.Ye = Entries(5, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                myLine.DimensionPartner(0) = 0
                myLine.DimensionName(0) = "GearBeltToothWidth1"
                myLine.DimX(0) = myLine.Xs * 2
                myLine.DimY(0) = myLine.Ye / 2
                ' The inner flange face is tangent to the arc and carries three dimensions: tooth
                ' width, the tangency, and a free vertical length named GearBeltFlangeInside.
                myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Tangent
                myLine.DimensionPartner(1) = 1
                myLine.DimensionOrient(2) = EntitiesCI.DimensionOrient.FreeLengthVertical
                myLine.DimensionName(2) = "GearBeltFlangeInside"
                myLine.DimX(2) = myLine.Xs * 2
                myLine.DimY(2) = myLine.Ye / 2

                ' Cast_Flange mirrors the flange to −X. Single_Cast_Flange, in the Else branch,
                ' runs straight across to −W/2 with no second flange.
                If Flange_Creation = FlangeCreation.Cast_Flange Then
                    ThisCollection.Add(New LineCI)
                    myLine = ThisCollection.Item(ThisCollection.Count)
                    myLine.Xs = Entries(5, 0) : myLine.Ys = Entries(5, 1)
                    myLine.Xe = -Entries(5, 0) : myLine.Ye = Entries(5, 1)
                    myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
                    myLine.DimensionPartner(0) = -1
                    myLine.DimensionName(0) = "GearBeltOutsideDiameter"
                    myLine.DimX(0) = myLine.Xs * 2
                    myLine.DimY(0) = myLine.Ye / 2

                    ThisCollection.Add(New LineCI)
                    myLine = ThisCollection.Item(ThisCollection.Count)
                    myLine.Xs = -Entries(5, 0) : myLine.Ys = Entries(5, 1)
                    myLine.Xe = -Entries(4, 0) : myLine.Ye = Entries(4, 1)
                    myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                    myLine.DimensionPartner(0) = 0
                    myLine.DimensionName(0) = "GearBeltToothWidth2"
                    myLine.DimX(0) = myLine.Xs * 2
                    myLine.DimY(0) = myLine.Ye / 2

                    ThisCollection.Add(New ArcByCSECI)
                    myArc = ThisCollection.Item(ThisCollection.Count)
                    myArc.Xs = -Entries(4, 0) : myArc.Ys = Entries(4, 1)
                    myArc.Xe = -Entries(3, 0) : myArc.Ye = Entries(3, 1)
                    myArc.Xc = -Entries(3, 0) : myArc.Yc = Entries(4, 1)
                    myArc.Direction = 1
                    ' The seventh entity with partner 4 refers back to the third, so both fillets
                    ' stay the same size.
                    myArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Equal
                    myArc.DimensionPartner(0) = 4
                    myArc.DimensionOrient(1) = EntitiesCI.DimensionOrient.Tangent
                    myArc.DimensionPartner(1) = 1

                    ThisCollection.Add(New LineCI)
                    myLine = ThisCollection.Item(ThisCollection.Count)
                    myLine.Xs = -Entries(3, 0) : myLine.Ys = Entries(3, 1)
                    myLine.Xe = -Entries(2, 0) : myLine.Ye = Entries(2, 1)
                    myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    ' Partner 6 from the eighth entity reaches the second, keeping both flange
                    ' tops on one line.
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Colinear
                    myLine.DimensionPartner(0) = 6
                    myLine.DimensionOrient(1) = EntitiesCI.DimensionOrient.Tangent
                    myLine.DimensionPartner(1) = 1

                    ThisCollection.Add(New LineCI)
                    myLine = ThisCollection.Item(ThisCollection.Count)
                    myLine.Xs = -Entries(2, 0) : myLine.Ys = Entries(2, 1)
                    myLine.Xe = -Entries(1, 0) : myLine.Ye = Entries(1, 1)
                    myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                    myLine.DimensionPartner(0) = 0
                    myLine.DimensionName(0) = "GearBeltSide2"
                    myLine.DimX(0) = myLine.Xs * 2
                    myLine.DimY(0) = myLine.Ye / 2
                Else
                    ' With a single flange, the top line runs from the +X inner face all the way
                    ' to X = −W/2 at the blank radius. In the example it goes from (0.25, Yb) to
                    ' (−0.5, Yb), then a plain side drops to the axis.
                    ThisCollection.Add(New LineCI)
                    myLine = ThisCollection.Item(ThisCollection.Count)
                    myLine.Xs = Entries(5, 0) : myLine.Ys = Entries(5, 1)
                    myLine.Xe = -Entries(1, 0) : myLine.Ye = Entries(5, 1)
                    myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
                    myLine.DimensionPartner(0) = -1
                    myLine.DimensionName(0) = "GearBeltOutsideDiameter"
                    myLine.DimX(0) = myLine.Xs * 2
                    myLine.DimY(0) = myLine.Ye / 2

                    ThisCollection.Add(New LineCI)
                    myLine = ThisCollection.Item(ThisCollection.Count)
                    myLine.Xs = -Entries(1, 0) : myLine.Ys = Entries(5, 1)
                    myLine.Xe = -Entries(1, 0) : myLine.Ye = Entries(1, 1)
                    myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                    myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                    myLine.DimensionPartner(0) = 0
                    myLine.DimensionName(0) = "GearBeltSide2"
                    myLine.DimX(0) = myLine.Xs * 2
                    myLine.DimY(0) = myLine.Ye / 2
                End If


                ' Both cast variants share this fixed closing line on Y = 0, which returns to
                ' (W/2, 0).
                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = -Entries(1, 0) : myLine.Ys = Entries(1, 1)
                myLine.Xe = Entries(1, 0) : myLine.Ye = Entries(1, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                myLine.Restraint(1) = EntitiesCI.Restraints.Fixed
            ElseIf Flange_Creation = FlangeCreation.Single_Cast_Flange Then

                Dim Condition As Double = dblFlangeThickness / 5

                '# of rows must match entries)
                Dim Entries(6, 1) As Double
                Entries(0, 0) = 0 : Entries(0, 1) = dblBore(Me)
                Entries(1, 0) = dblPulleyWidth / 2 : Entries(1, 1) = 0
                Entries(2, 0) = dblPulleyWidth / 2 : Entries(2, 1) = dblFlangeOD / 2
                Entries(3, 0) = dblPulleyWidth / 2 - dblFlangeThickness + Condition : Entries(3, 1) = dblFlangeOD / 2
                Entries(4, 0) = dblPulleyWidth / 2 - dblFlangeThickness : Entries(4, 1) = (dblFlangeOD - Condition) / 2
                Entries(5, 0) = dblPulleyWidth / 2 - dblFlangeThickness : Entries(5, 1) = dblBlankOD / 2 - 0.0005 * Inch
                Entries(6, 0) = 0 : Entries(6, 1) = dblBlankOD / 2 - 0.0005 * Inch


                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = Entries(1, 0) : myLine.Ys = Entries(1, 1)
                myLine.Xe = Entries(2, 0) : myLine.Ye = Entries(2, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Vertical
                myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Horizontal
                myLine.DimensionPartner(0) = 0

                ThisCollection.Add(New LineCI)
                myLine = ThisCollection.Item(ThisCollection.Count)
                myLine.Xs = Entries(2, 0) : myLine.Ys = Entries(2, 1)
                myLine.Xe = Entries(3, 0) : myLine.Ye = Entries(3, 1)
                myLine.Restraint(0) = EntitiesCI.Restraints.Horizontal
                myLine.DimensionOrient(0) = EntitiesCI.DimensionOrient.Vertical
                myLine.DimensionPartner(0) = 0
            End If
            ' A new Collection is returned on each read, so callers that change dimension fields
            ' get updated geometry the next time they read the property.
            Return ThisCollection
        End Get
        Set(value As Collection)
            m_colRevolveEntities = value
        End Set
    End Property

    ''' <summary>
    ''' Returns a spline from the default indexed property, plus an origin-centred arc that joins
    ''' the mirrored ends of its first point. blnForDXF is passed through unchanged to select which
    ''' data is used.
    ''' </summary>
    Public ReadOnly Property colToothEntitiesBySpline(blnForDXF As Boolean) As Collection

        Get
            Dim myLine As New LineCI
            Dim myArc As New ArcByCSECI

            Dim ThisCollection As New Collection

            ThisCollection.Add(New SplineCI)
            Dim SCI As SplineCI = ThisCollection.Item(ThisCollection.Count)

            ' Me(blnForDXF, 0) calls the class's default indexed property. Its result becomes the
            ' spline data, and its elements 0 and 1 serve below as X and Y.
            SCI.DB = Me(blnForDXF, 0) : SCI.Construction = False : SCI.Is2d = True
            ' Constrain_Involute_Sketch decides whether the spline is fixed in place or left
            ' unrestrained.
            If objOptions.Constrain_Involute_Sketch = True Then SCI.Restraint(0) = EntitiesCI.Restraints.Fixed Else SCI.Restraint(0) = EntitiesCI.Restraints.None

            ThisCollection.Add(New ArcByCSECI)
            myArc = ThisCollection.Item(ThisCollection.Count)
            Dim Test As [Double]
            ' The arc runs from (x, −y) to (x, y), the point mirrored across the X axis. With its
            ' centre at the origin, both ends lie on the same radius.
            Test = Me(blnForDXF, 0)(0) : myArc.Xs = Test : myArc.Ys = -Me(blnForDXF, 0)(1)
            myArc.Xe = Me(blnForDXF, 0)(0) : myArc.Ye = Me(blnForDXF, 0)(1)
            myArc.Xc = 0 : myArc.Yc = 0

            ' The sweep direction follows the sign of the start Y. If element 1 is 0.3, Ys is −0.3
            ' and Direction is 1. If element 1 is −0.3, Ys is 0.3 and Direction is −1.
            If myArc.Ys > 0 Then myArc.Direction = -1 Else myArc.Direction = 1
            ' The arc is tied as concentric, using partner 0.
            myArc.DimensionOrient(0) = EntitiesCI.DimensionOrient.Concentric
            myArc.DimensionPartner(0) = 0

            Return ThisCollection

        End Get

    End Property

End Class
