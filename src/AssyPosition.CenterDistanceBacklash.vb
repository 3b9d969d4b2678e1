' Works out spur-gear mesh values for an assembly position: the lowest point of single tooth
' contact, the centre-distance entries and their backlash equivalents, and looked-up backlash
' ranges. Every editable entry follows the same path: text is parsed by ExtractLinearValue with
' ExtractionMode.LinearReadback places, IsDirty is raised only when the stored or derived value
' changes, and the result is written to a backing field such as dblCenterDistanceExtension. The
' two backlash entries have no field of their own; their getters derive values from
' dblCenterDistanceExtension and their setters invert the same formulas back into it.
' Centre-distance entries apply only when objComponent is a Spur; other components display "n/a"
' or read zero or False. The Center_Distance_Actual setter uses
' objSpurGear2.blnUpdatingCenterDistance as a guard that must be cleared on every exit path.
Imports System.ComponentModel
Imports System.Math
Imports GearTrax.OrderedPropertyGrid

Partial Public Class AssyPosition

    ''' <summary>
    ''' ExtractLinearValue's Places argument for the centre-distance entries: the decimals the
    ''' entry is read back with.
    ''' </summary>
    Public Enum ExtractionMode As Short
        LinearReadback = 4
    End Enum

    ''' <summary>
    ''' Shows both members of the pair in one string, each formatted to four decimals with no unit
    ''' suffix; the two dblLPSTC calls each redo the whole calculation.
    ''' </summary>
    <Category("Spur"), PropertyOrder(220), Description("Lowest point of single tooth contact")>
    Public ReadOnly Property LPSTC() As String
        Get
            ' Throwaway receivers for dblLPSTC's ByRef outputs; only the function's return value
            ' is shown, and the same locals are reused by both calls.
            Dim p1 As Double, gp As Double, p2 As Double, g1 As Double, p3 As Double, g2 As Double, g3 As Double

            ' Only spur assemblies have a line-of-action layout here, so any other component type
            ' shows "n/a" rather than calling into spur-only gear objects.
            If TypeOf (Me.objComponent) Is Spur Then
                Return "Pinion: " & Format(Me.dblLPSTC(True, p1, gp, p2, g1, p3, g2, g3), "0.0000") & "  Gear: " & Format(dblLPSTC(False, p1, gp, p2, g1, p3, g2, g3), "0.0000")
            Else
                Return "n/a"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Report-only variant hidden from the property grid; it formats with the pinion's decimals and
    ''' length units instead of the fixed "0.0000" used by LPSTC.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property LPSTCp() As String 'Property for Reports
        Get
            Dim p1 As Double, gp As Double, p2 As Double, g1 As Double, p3 As Double, g2 As Double, g3 As Double

            If TypeOf (Me.objComponent) Is Spur Then
                ' True selects the pinion branch inside dblLPSTC.
                Return Format(dblLPSTC(True, p1, gp, p2, g1, p3, g2, g3), objSpurGear1.strDecimals & objSpurGear1.LengthUnits)
            Else
                Return "n/a"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Report-only gear counterpart of LPSTCp; it passes False so dblLPSTC measures from the gear
    ''' centre.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property LPSTCg() As String 'Property for Reports
        Get
            Dim p1 As Double, gp As Double, p2 As Double, g1 As Double, p3 As Double, g2 As Double, g3 As Double

            If TypeOf (Me.objComponent) Is Spur Then
                ' Uses objSpurGear1's format even though the value is the gear's, so both report
                ' entries share one set of units and decimals.
                Return Format(dblLPSTC(False, p1, gp, p2, g1, p3, g2, g3), objSpurGear1.strDecimals & objSpurGear1.LengthUnits)
            Else
                Return "n/a"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Places points C1 to C6 and Z along the line of action and returns a diameter for the lowest
    ''' point of single tooth contact on the pinion or the gear. Every ByRef argument is
    ''' overwritten, so callers may pass uninitialised locals. Worked case: 20 and 40 teeth, pitch
    ''' diameter 2, 20°, centre distance 3, outside radii 1.1 and 2.1. Then Rob = 0.9397, Rog =
    ''' 1.8794, base pitch 0.2952, C5 = 0.5718, C2 = 0.2766, C6 = 1.0261, C1 = 0.0891, C4 = 0.3843,
    ''' Z = 0.4827. The pinion result is 1.959 and the gear result is 3.972.
    ''' </summary>
    Public Function dblLPSTC(ByVal blnPinion As Boolean, ByRef C1 As Double, ByRef C2 As Double, ByRef C3 As Double, ByRef C4 As Double, ByRef C5 As Double, ByRef C6 As Double, ByRef Z As Double) As Double

        'NOTES:
        'For intersection points between the outside diamter of the pinion or gear with the line of action
        'use the Pythagorean Theorem: a² + b² = c²

        'This function assumes there is positive backlash when gears are at maximum center distance.  If there
        'is negative backlash or pervasle fit the results will be incorrect.

        Dim dblPressureAngle As Double = objAPSpurGear2.dblWorkingPressureAngle(objAPSpurGear2, objAPSpurGear1)
        ' Teeth counts come from objSpurGear1 (pinion) and objSpurGear2 (gear), while working
        ' values such as the actual centre distance come from objAPSpurGear2.
        Dim intNp As Short 'Number of pinion teeth
        intNp = objSpurGear1.intNumberOfTeeth
        Dim intNg As Short 'Number of gear teeth
        intNg = objSpurGear2.intNumberOfTeeth
        ' Both counts are Short, but "/" in Visual Basic does floating division, so 40 / 20 gives
        ' exactly 2.0 and a 40 / 30 pair keeps its fraction.
        Dim dblSpurGearRatio As Double = intNg / intNp
        Dim dblRp As Double = objSpurGear1.dblPitchDiameter / 2
        ' The gear pitch radius is scaled from the pinion by the tooth ratio rather than read from
        ' the gear, so both radii share one module.
        Dim dblRg As Double = dblRp * dblSpurGearRatio
        ' The nominal pressure angle of objSpurGear2 drives the geometry, not the working pressure
        ' angle computed on the line above.
        Dim dblPhi As Double = objSpurGear2.dblPressureAngle * DegToRad        'Convert Phi from Degrees to Radians
        ' Dividing the tangent by one and taking the arctangent returns Phi unchanged for angles
        ' below 90°, so Rob below is the base radius Rp·cos(Phi).
        Dim dblPsi As Double = Atan(Tan(dblPhi) / 1)
        Dim dblRob As Double = dblRp * Cos(dblPsi) 'Radius of pinon pitch diameter back translated to the common axial plane
        ' Scaling by the same ratio keeps Rog / Rob equal to the tooth ratio, e.g. 0.9397 × 2 =
        ' 1.8794.
        Dim dblRog As Double = dblRob * dblSpurGearRatio 'Radius of gear pitch diameter back translated to the common axial plane

        ' The actual centre distance includes any extension, so extending the centre distance
        ' moves C6, C1 and C4 and changes the gear-side result.
        Dim dblAxialDistance As Double = objAPSpurGear2.dblCenterDistanceActual 'Center distance between two gears
        Dim dblBetaP As Double 'Angle from Y axis to line from pinion center to gear center 
        ' For an external pair the base circles lie on opposite sides of the line of action, so
        ' their radii add; for an internal pair they subtract. With 0.9397 + 1.8794 over 3 the
        ' cosine is 0.9397, which is the 20° operating angle at standard centres.
        If objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.External Then
            dblBetaP = ArcCos((dblRog + dblRob) / dblAxialDistance)
        Else
            dblBetaP = ArcCos((dblRog - dblRob) / dblAxialDistance)
        End If

        ' Base pitch, the spacing of successive tooth contacts along the line of action: 2π ×
        ' 0.9397 / 20 = 0.2952 in the worked case.
        Dim dblPp As Double = 2 * Math.PI * dblRob / intNp 'Pitch along the line of action
        Dim dblB As Double = Math.PI * Math.Cos(dblPhi) / objSpurGear2.dblDiametralPitch 'Backlash along the line of action
        Dim dblBl As Double = ArcCos(dblB / dblPp) 'Linear backlash along the line of action
        Dim dblAODiametralDistance As Object 'Pinion or Gear Addendum Diameter

        ' An external gear contacts out to its outside radius, while an internal gear's teeth
        ' point inward, so its minor diameter bounds contact instead.
        If objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.External Then
            dblAODiametralDistance = objSpurGear2.dblMajorDiameterForLineOfAction / 2
        Else
            dblAODiametralDistance = objSpurGear2.dblMinorDiameter / 2
        End If
        ' Pinion tip radius; only the external outside diameter is used because the pinion is
        ' always the external member of the pair.
        Dim dblOAODiametralDistance As Double = objSpurGear1.dblMajorDiameterForLineOfAction / 2 'Pinion or Gear Addendum Diameter 


        '-------------------------Point 0-------------------------
        C3 = dblRob * Tan(dblPhi) 'Top of tooth start
        '-------------------------------------------------------------------

        '-------------------------Point 1-------------------------
        C5 = ((dblOAODiametralDistance ^ 2) - (dblRob ^ 2)) ^ 0.5 'Lowest point of single tooth contact on pinion tooth gear
        '-------------------------------------------------------------------

        '-------------------------Point 2-------------------------
        C2 = C5 - dblPp 'Lowest point of single tooth contact on ring gear tooth gear
        '-------------------------------------------------------------------

        '-------------------------Point 3-------------------------
        C6 = dblAxialDistance * Math.Sin(dblBetaP)
        'Max radius of gear tooth contact.
        'This is the point where the pressure line and the addendum circle of the gear intersect.
        'Individual gear need to be handled differently in order to choose the correct intersection point
        '-------------------------------------------------------------------

        '-------------------------Point 4-------------------------
        If objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.External Then
            'For external gears
            C1 = +(C6 - ((dblAODiametralDistance ^ 2 - dblRog ^ 2) ^ 0.5))
        Else
            'For internal gears
            'Top of gear tooth end
            If dblAODiametralDistance > dblRog Then
                C1 = -(C6 - ((dblAODiametralDistance ^ 2 - dblRog ^ 2) ^ 0.5))
            Else
                C1 = -(C6 - ((dblRog ^ 2 - dblAODiametralDistance ^ 2) ^ 0.5))
            End If
        End If
        '-------------------------------------------------------------------

        '-------------------------Point 5-------------------------
        C4 = C1 + dblPp 'Lowest point of single tooth contact on ring gear tooth, Alt. = LPTSC + Pitch
        '-------------------------------------------------------------------

        '-------------------------Point Z-------------------------
        Z = C5 - C1 'Line of of action radial length, (Height = 0 in TK Solver)
        '-------------------------------------------------------------------

        Dim dblLine_Length As Double = 0 'Lengths of lines, pinion or gear
        ' Each line of action point, together with its base radius, forms a right triangle whose
        ' hypotenuse is the radius to that point; for the pinion this is sqrt(0.8830 + 0.0765) =
        ' 0.9795.
        If blnPinion Then 'Calculate pinion length
            dblLine_Length = Math.Sqrt(dblRob ^ 2 + C2 ^ 2)
        Else 'Calculate gear length
            ' For the gear, C6 − C4 re-expresses the point from the gear's own tangent point:
            ' sqrt(3.5321 + 0.4119) = 1.9860.
            dblLine_Length = Math.Sqrt(dblRog ^ 2 + (C6 - C4) ^ 2)
        End If
        ' Doubling turns the radius into a diameter, so the caller gets 1.959 or 3.972 rather than
        ' a radius.
        dblLPSTC = dblLine_Length * 2

        Return dblLPSTC
    End Function


    ''' <summary>
    ''' Exposes blnCenterDistanceLocked only for spur components; other components always read
    ''' False, and writes to them are ignored.
    ''' </summary>
    Public Property Center_Distance_Locked() As Boolean
        Get
            If TypeOf (Me.objComponent) Is Spur Then
                Return Me.blnCenterDistanceLocked
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If TypeOf (Me.objComponent) Is Spur Then
                Me.blnCenterDistanceLocked = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The extension is stored as a number and formatted with this position's own strDecimals and
    ''' LengthUnits, so its display follows the assembly's unit setting.
    ''' </summary>
    <Category("Spur"), GearTrax.OrderedPropertyGrid.PropertyOrder(202), Description("Center Distance Extension is a manually added value that extends the center distance of a pair of gears.  This does not effect the geometry of either gear in the pair.  The mesh may not be displayed precisely.")>
    Public Property Center_Distance_Extension() As String
        Get
            If TypeOf (Me.objComponent) Is Spur Then
                Return Format(dblCenterDistanceExtension, strDecimals & LengthUnits)
            Else
                Return "n/a"
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblNewValue As Double, blnErr As Boolean
            ' ExtractLinearValue fills dblNewValue and blnErr; the setter applies the value only
            ' when blnErr comes back True.
            ExtractLinearValue(Value, dblNewValue, ExtractionMode.LinearReadback, LengthUnits, blnErr)
            If blnErr Then
                ' The comparison runs before the assignment so it still sees the old extension,
                ' and setting an unchanged value leaves IsDirty alone.
                If Not Me.dblCenterDistanceExtension = dblNewValue Then
                    Me.IsDirty = True
                End If
                Me.dblCenterDistanceExtension = dblNewValue
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter only formats dblCenterDistanceActual; the setter can instead change addendum
    ''' coefficients or the extension, depending on a checkbox and a dialog choice.
    ''' </summary>
    <Category("Spur"), GearTrax.OrderedPropertyGrid.PropertyOrder(201), Description("Center Distance Actual is the sum of the Center Distance and the Center Distance Extension.")>
    Public Property Center_Distance_Actual() As String
        Get
            If TypeOf (Me.objComponent) Is Spur Then
                Return Format(Me.dblCenterDistanceActual, strDecimals & LengthUnits)
            Else
                Return "n/a"
            End If
        End Get
        Set(ByVal Value As String)

            ' Guards run in order: edition check, then a pair must be mated, then the re-entrancy
            ' flag. An early exit leaves every value untouched.
            If Not PROMode Then
                MessageBox.Show("This feature is only available in the GearTraxPRO version.", "GearTrax", MessageBoxButtons.OK)
                Exit Property
            End If

            If Me.Mate_Type = MateType.None Then Exit Property

            Dim blnErr As Boolean

            ' The flag is set below before the gear coefficients change, so a nested call back
            ' into this setter during that update returns here without acting.
            If objSpurGear2.blnUpdatingCenterDistance Then
                Exit Property
            End If

            Dim dblNewValue As Double
            ExtractLinearValue(Value, dblNewValue, ExtractionMode.LinearReadback, LengthUnits, blnErr)
            ' Saved before any branch runs, so the final comparison sees whether any of the routes
            ' below moved the actual centre distance.
            Dim dblOldActual As Double = Me.dblCenterDistanceActual
            If blnErr Then
                ' When the third checkbox of colSpurExpCenterDist is checked, the typed value is
                ' written straight to dblCenterDistanceActual and no dialog is shown.
                Dim chk1 As CheckBoxKC = colSpurExpCenterDist.Item(2)
                If chk1.Checked Then
                    dblCenterDistanceActual = dblNewValue
                Else
                    ' From here on, every exit path clears this flag again, here and at the two
                    ' early exits below, so later edits are not blocked.
                    objSpurGear2.blnUpdatingCenterDistance = True
                    If blnErr = False Or objSpurGear1 Is Nothing Then
                        objSpurGear2.blnUpdatingCenterDistance = False
                        Exit Property
                    End If

                    ' TestCenterDistance turns the requested centre distance into a combined
                    ' addendum change. Anything outside ±1.5 is refused with a message before the
                    ' dialog opens, and no coefficient is changed.
                    Dim dblAdditance As Double = TestCenterDistance(objSpurGear2, objSpurGear1, dblNewValue)
                    If dblAdditance < -1.5 Or dblAdditance > 1.5 Then
                        MessageBox.Show("Value is too large or too small for current settings.", "GearTrax", MessageBoxButtons.OK, MessageBoxIcon.Information)

                        objSpurGear2.dblAddModCoef = objSpurGear2.dblAddModCoef
                        objSpurGear2.blnUpdatingCenterDistance = False
                        Exit Property
                    End If
                    ' The modal dialog's radio buttons decide how the change is shared out; Select
                    ' Case True runs only the first case whose button is checked.
                    Dim objfrmCDesign As New frmCenterDistance()
                    objfrmCDesign.ShowDialog()
                    Select Case True
                        ' Keep leaves both coefficients and the extension unchanged, so only the
                        ' flag reset and dirty check below run.
                        Case objfrmCDesign.rbKeep.Checked

                        Case objfrmCDesign.rbBalance.Checked

                            '--> Modify addendums between pinion and gear based on gear ratio.
                            Dim sngOldAdd As Single = (dblAdditance + objSpurGear1.dblAddModCoef)
                            Dim dblGearRatio As Double
                            ' The member with more teeth sets the ratio, so the ratio is always at
                            ' least 1. Example: 20 and 40 teeth, additance 0.5, pinion coefficient
                            ' 0.1 give sngOldAdd 0.6, ratio 2, pinion 1/3 × 0.5 + 0.6/3 = 0.3667,
                            ' gear 0.2333.
                            If objSpurGear2.intNumberOfTeeth > objSpurGear1.intNumberOfTeeth Then
                                dblGearRatio = objSpurGear2.intNumberOfTeeth / objSpurGear1.intNumberOfTeeth
                                objSpurGear1.dblAddModCoef = (1 / 3) * (1 - (1 / dblGearRatio)) + (sngOldAdd / (1 + dblGearRatio))
                                objSpurGear2.dblAddModCoef = sngOldAdd - objSpurGear1.dblAddModCoef
                            Else
                                ' Equal tooth counts also land here with ratio 1, where the first
                                ' term is zero and each member gets half of sngOldAdd.
                                dblGearRatio = objSpurGear1.intNumberOfTeeth / objSpurGear2.intNumberOfTeeth
                                objSpurGear2.dblAddModCoef = (1 / 3) * (1 - (1 / dblGearRatio)) + (sngOldAdd / (1 + dblGearRatio))
                                objSpurGear1.dblAddModCoef = sngOldAdd - objSpurGear2.dblAddModCoef
                            End If

                        Case objfrmCDesign.rbAddModPinionOnly.Checked

                            'Modify the addendum of the pinion only based on the change in center distance.
                            objSpurGear1.dblAddModCoef = dblAdditance - objSpurGear2.dblAddModCoef

                        Case objfrmCDesign.rbAddModGearOnly.Checked

                            'For bigger gear add the gear's addendum as a part of the adjustment value
                            objSpurGear2.dblAddModCoef = dblAdditance

                        Case objfrmCDesign.rbCDE.Checked

                            ' With the same checkbox checked, the typed value goes to
                            ' m_dblCenterDistanceLocked; otherwise the extension is set to the
                            ' difference from dblCenterDistanceSpur.
                            Dim chk2 As CheckBoxKC = colSpurExpCenterDist.Item(2)
                            If chk2.Checked Then
                                m_dblCenterDistanceLocked = dblNewValue
                            Else
                                'Modify the center distance extension based on the new overall center distance.
                                Me.dblCenterDistanceExtension = (dblNewValue - Me.dblCenterDistanceSpur)
                            End If

                    End Select

                    ' The dialog was shown modally and only its radio states were read, so it is
                    ' closed and disposed here before the setter continues.
                    objfrmCDesign.Close()
                    objfrmCDesign.Dispose()

                End If
            End If
            ' Cleared for every path that reaches the end, including the checkbox path where it
            ' was never set.
            objSpurGear2.blnUpdatingCenterDistance = False
            ' Compares the value saved before the changes above with the one after them, so the
            ' item is marked dirty only when the actual center distance really moved.
            If Not Me.dblCenterDistanceActual = dblOldActual Then
                Me.IsDirty = True
            End If

        End Set
    End Property

    ''' <summary>
    ''' Hidden display string of the looked-up range, lower bound first, with the length unit
    ''' appended once after the upper bound.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property BacklashMesh() As String
        Get
            Return Format(dblBacklashMesh(True), strDecimals) & " - " & Format(dblBacklashMesh(False), strDecimals) & LengthUnits
        End Get
    End Property


    ''' <summary>
    ''' Looks up a recommended backlash bound; True asks for the lower end and False for the upper
    ''' end. Each result is a tabulated inch figure times objSpurGear2.Inch. Combinations outside
    ''' the table return 0, and so does a fine-pitch tooth thickness code not listed below, since
    ''' the getter then ends without a Return.
    ''' </summary>
    <Browsable(True), Category("Spur")>
    Public ReadOnly Property dblBacklashMesh(blnLower As Boolean) As Double
        Get
            With objSpurGear2
                Select Case .Gear_Standard

                    ' Fine-pitch standards are keyed by tooth thickness code, then by diametral
                    ' pitch, and diametral pitches above 200 give 0.
                    Case Spur.Standards.Fine_Pitch_Involute_20deg, Spur.Standards.Fine_Pitch_Involute_25deg, Spur.Standards.Fine_Pitch_Involute_14deg

                        Select Case .Code_Tooth_Thickness
                            Case Spur.ToothThicknessCode.A
                                ' Select Case stops at the first true case, so each "Is <=" acts
                                ' as an upper bound above the one before it; a pitch of 60 falls
                                ' in the "<= 70" band, giving 0.003 to 0.007.
                                Select Case .dblDiametralPitch
                                    Case Is <= 45
                                        If blnLower Then
                                            Return 0.004 * .Inch '.004 - .008
                                        Else
                                            Return 0.008 * .Inch '.004 - .008
                                        End If
                                    Case Is <= 70
                                        If blnLower Then
                                            Return 0.003 * .Inch '.003 - '.007
                                        Else
                                            Return 0.007 * .Inch '.003 - '.007
                                        End If
                                    Case Is <= 90
                                        If blnLower Then
                                            Return 0.002 * .Inch '.002 - .0055"
                                        Else
                                            Return 0.0055 * .Inch '.002 - .0055"
                                        End If
                                    Case Is <= 200
                                        If blnLower Then
                                            Return 0.0015 * .Inch '.0015 - .003"
                                        Else
                                            Return 0.003 * .Inch '.0015 - .003"
                                        End If
                                    Case Else
                                        Return 0
                                End Select

                            Case Spur.ToothThicknessCode.B
                                Select Case .dblDiametralPitch
                                    Case Is <= 60
                                        If blnLower Then
                                            Return 0.002 * .Inch '.002 - .004"
                                        Else
                                            Return 0.004 * .Inch '.002 - .004"
                                        End If
                                    Case Is <= 120
                                        If blnLower Then
                                            Return 0.0015 * .Inch '.0015 - .003"
                                        Else
                                            Return 0.003 * .Inch '.0015 - .003"
                                        End If
                                    Case Is <= 200
                                        If blnLower Then
                                            Return 0.001 * .Inch '.001 - .002"
                                        Else
                                            Return 0.002 * .Inch '.001 - .002"
                                        End If
                                    Case Else
                                        Return 0
                                End Select

                            Case Spur.ToothThicknessCode.C
                                Select Case .dblDiametralPitch
                                    Case Is <= 60
                                        If blnLower Then
                                            Return 0.001 * .Inch '.001 - .002"
                                        Else
                                            Return 0.002 * .Inch '.001 - .002"
                                        End If
                                    Case Is <= 120
                                        If blnLower Then
                                            Return 0.0007 * .Inch '.0007 - .0015"
                                        Else
                                            Return 0.0015 * .Inch '.0007 - .0015"
                                        End If
                                    Case Is <= 200
                                        If blnLower Then
                                            Return 0.0004 * .Inch '.0004 - .001"
                                        Else
                                            Return 0.001 * .Inch '.0004 - .001"
                                        End If
                                    Case Else
                                        Return 0
                                End Select

                            Case Spur.ToothThicknessCode.D
                                Select Case .dblDiametralPitch
                                    Case Is <= 60
                                        If blnLower Then
                                            Return 0.0005 * .Inch '.0005 - .001"
                                        Else
                                            Return 0.001 * .Inch '.0005 - .001"
                                        End If
                                    Case Is <= 120
                                        If blnLower Then
                                            Return 0.0004 * .Inch '.0004 - .0008"
                                        Else
                                            Return 0.0008 * .Inch '.0004 - .0008"
                                        End If
                                    Case Is <= 200
                                        If blnLower Then
                                            Return 0.0002 * .Inch '.0002 - .0004"
                                        Else
                                            Return 0.0004 * .Inch '.0002 - .0004"
                                        End If
                                    Case Else
                                        Return 0
                                End Select

                        End Select

                    ' Coarse and stub standards are keyed by normal pitch, then by the actual
                    ' centre distance expressed in inches by dividing by .Inch.
                    Case Spur.Standards.Coarse_Pitch_Involute_20deg, Spur.Standards.Stub_Involute_20deg, Spur.Standards.Coarse_Pitch_Involute_25deg

                        ' Normal pitches below 0.5 or of 20 and over give 0. The bands mix "<" and
                        ' "<=", so a pitch of exactly 2 falls in the "<= 3.5" band and exactly 6
                        ' falls in the "< 10" band.
                        Select Case .dblNormalPitch
                            Case Is < 0.5
                                Return 0
                            Case Is < 2
                                ' Example: normal pitch 1 and a 45-inch centre distance give 0.05
                                ' to 0.07; centres over 120 inches give 0.
                                Select Case objAPSpurGear2.dblCenterDistanceActual / .Inch
                                    Case Is <= 40
                                        If blnLower Then
                                            Return 0.04 * .Inch
                                        Else
                                            Return 0.06 * .Inch
                                        End If
                                    Case Is <= 50
                                        If blnLower Then
                                            Return 0.05 * .Inch
                                        Else
                                            Return 0.07 * .Inch
                                        End If
                                    Case Is <= 80
                                        If blnLower Then
                                            Return 0.06 * .Inch
                                        Else
                                            Return 0.08 * .Inch
                                        End If
                                    Case Is <= 100
                                        If blnLower Then
                                            Return 0.07 * .Inch
                                        Else
                                            Return 0.095 * .Inch
                                        End If
                                    Case Is <= 120
                                        If blnLower Then
                                            Return 0.08 * .Inch
                                        Else
                                            Return 0.11 * .Inch
                                        End If
                                    Case Else
                                        Return 0
                                End Select

                            Case Is <= 3.5
                                Select Case objAPSpurGear2.dblCenterDistanceActual / .Inch
                                    Case Is <= 30
                                        If blnLower Then
                                            Return 0.03 * .Inch
                                        Else
                                            Return 0.04 * .Inch
                                        End If
                                    Case Is <= 40
                                        If blnLower Then
                                            Return 0.035 * .Inch
                                        Else
                                            Return 0.045 * .Inch
                                        End If
                                    Case Is <= 50
                                        If blnLower Then
                                            Return 0.04 * .Inch
                                        Else
                                            Return 0.055 * .Inch
                                        End If
                                    Case Is <= 80
                                        If blnLower Then
                                            Return 0.045 * .Inch
                                        Else
                                            Return 0.065 * .Inch
                                        End If
                                    Case Is <= 100
                                        If blnLower Then
                                            Return 0.05 * .Inch
                                        Else
                                            Return 0.08 * .Inch
                                        End If
                                    Case Else
                                        Return 0
                                End Select

                            Case Is < 6
                                ' The band maxima shrink as the pitch rises, so a 4-pitch pair at
                                ' 85-inch centres falls to Case Else and returns 0.
                                Select Case objAPSpurGear2.dblCenterDistanceActual / .Inch
                                    Case Is <= 20
                                        If blnLower Then
                                            Return 0.02 * .Inch
                                        Else
                                            Return 0.03 * .Inch
                                        End If
                                    Case Is <= 30
                                        If blnLower Then
                                            Return 0.025 * .Inch
                                        Else
                                            Return 0.03 * .Inch
                                        End If
                                    Case Is <= 40
                                        If blnLower Then
                                            Return 0.03 * .Inch
                                        Else
                                            Return 0.04 * .Inch
                                        End If
                                    Case Is <= 50
                                        If blnLower Then
                                            Return 0.035 * .Inch
                                        Else
                                            Return 0.05 * .Inch
                                        End If
                                    Case Is <= 80
                                        If blnLower Then
                                            Return 0.04 * .Inch
                                        Else
                                            Return 0.06 * .Inch
                                        End If
                                    Case Else
                                        Return 0
                                End Select

                            Case Is < 10
                                Select Case objAPSpurGear2.dblCenterDistanceActual / .Inch
                                    Case Is <= 10
                                        If blnLower Then
                                            Return 0.01 * .Inch
                                        Else
                                            Return 0.02 * .Inch
                                        End If
                                    Case Is <= 20
                                        If blnLower Then
                                            Return 0.015 * .Inch
                                        Else
                                            Return 0.025 * .Inch
                                        End If
                                    Case Is <= 30
                                        If blnLower Then
                                            Return 0.02 * .Inch
                                        Else
                                            Return 0.03 * .Inch
                                        End If
                                    Case Is <= 40
                                        If blnLower Then
                                            Return 0.025 * .Inch
                                        Else
                                            Return 0.035 * .Inch
                                        End If
                                    Case Is <= 50
                                        If blnLower Then
                                            Return 0.03 * .Inch
                                        Else
                                            Return 0.04 * .Inch
                                        End If

                                    Case Else
                                        Return 0
                                End Select

                            Case Is < 20
                                ' In this band the 10 and 20 inch rows share the same bounds, 0.01
                                ' to 0.02.
                                Select Case objAPSpurGear2.dblCenterDistanceActual / .Inch
                                    Case Is <= 5
                                        If blnLower Then
                                            Return 0.005 * .Inch
                                        Else
                                            Return 0.015 * .Inch
                                        End If
                                    Case Is <= 10
                                        If blnLower Then
                                            Return 0.01 * .Inch
                                        Else
                                            Return 0.02 * .Inch
                                        End If
                                    Case Is <= 20
                                        If blnLower Then
                                            Return 0.01 * .Inch
                                        Else
                                            Return 0.02 * .Inch
                                        End If
                                    Case Else
                                        Return 0
                                End Select

                            Case Else
                                Return 0
                        End Select


                    Case Else
                        Return 0
                End Select

            End With

        End Get

    End Property

    ''' <summary>
    ''' Shows dblCenterDistanceCalculated, the centre distance before any extension is added.
    ''' </summary>
    <Category("Spur"), GearTrax.OrderedPropertyGrid.PropertyOrder(205), Description("Center Distance Standard is the calculated center distance for a pair of gears not including any center distance extension.")>
    Public ReadOnly Property Center_Distance_Standard() As String
        Get
            If TypeOf (Me.objComponent) Is Spur Then
                Return Format(Me.dblCenterDistanceCalculated, strDecimals & LengthUnits)
            Else
                Return "n/a"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Converts between an extension and approximate backlash: backlash = extension × tan(pressure
    ''' angle) × 2, and the setter divides it back out. Example: extension 0.01 at 20° reads
    ''' 0.00728.
    ''' </summary>
    <Category("Spur"), GearTrax.OrderedPropertyGrid.PropertyOrder(203), Description("Center Distance Extension Backlash is the result of adding a value to the Center Distance Extension.  The backlash value is approximate.")>
    Public Property Center_Distance_Extension_Backlash() As String
        Get
            If TypeOf (Me.objComponent) Is Spur Then
                Return Format(dblCenterDistanceExtensionBacklash, Me.strDecimals & Me.LengthUnits)
            Else
                Return "n/a"
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblNewValue As Double, blnErr As Boolean
            ' As with the other entries, the new value is applied only when blnErr comes back
            ' True.
            ExtractLinearValue(Value, dblNewValue, ExtractionMode.LinearReadback, LengthUnits, blnErr)
            If blnErr Then
                ' The value is converted without a type check, so this path expects a Spur
                ' component.
                Dim objGear As Spur = Me.objComponent
                ' The dirty check compares derived backlash values, so re-entering the shown
                ' backlash leaves IsDirty unset even though the extension is rewritten.
                If Not Me.dblCenterDistanceExtensionBacklash = dblNewValue Then
                    Me.IsDirty = True
                End If
                ' Inverse of the getter below: 0.00728 / tan 20° / 2 gives back an extension of
                ' 0.01.
                Me.dblCenterDistanceExtension = dblNewValue / Math.Tan(objGear.dblPressureAngle * DegToRad) / 2
            End If
        End Set
    End Property
    ''' <summary>
    ''' Derived on each read from dblCenterDistanceExtension and the component's pressure angle;
    ''' non-spur components read 0.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblCenterDistanceExtensionBacklash As Double
        Get
            If TypeOf (Me.objComponent) Is Spur Then
                Dim objGear As Spur = Me.objComponent
                Return Me.dblCenterDistanceExtension * Math.Tan(objGear.dblPressureAngle * DegToRad) * 2
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' The angular form of the extension backlash. The getter formats it with strDecimals only and
    ''' no length unit, because the value is an angle.
    ''' </summary>
    <Category("Spur"), GearTrax.OrderedPropertyGrid.PropertyOrder(204), Description("Backlash Arc Minute from assembly. One arc minute = 1/60 of a degree.  The backlash value is approximate.")>
    Public Property Center_Distance_Extension_Backlash_Arc_Minute() As String
        Get
            If TypeOf (Me.objComponent) Is Spur Then
                Return Format(dblCenterDistanceExtensionBacklashArcMinute, Me.strDecimals)
            Else
                Return "n/a"
            End If
        End Get
        Set(ByVal Value As String)
            Dim dblNewValue As Double, blnErr As Boolean
            ' The angle is parsed with the linear parser and LengthUnits, so it goes through the
            ' same text handling as the length entries.
            ExtractLinearValue(Value, dblNewValue, ExtractionMode.LinearReadback, LengthUnits, blnErr)
            If blnErr Then
                Dim objGear As Spur = Me.objComponent
                If Not Me.dblCenterDistanceExtensionBacklashArcMinute = dblNewValue Then
                    Me.IsDirty = True
                End If
                ' Inverse of the getter below: value / 120 gives degrees, whose tangent times
                ' pitch diameter is the backlash, which is then converted into the extension as
                ' above.
                Dim dblCenterDist_BL_Backlash As Double = Math.Tan(dblNewValue / 120 * DegToRad) * objGear.dblPitchDiameter
                Me.dblCenterDistanceExtension = dblCenterDist_BL_Backlash / Math.Tan(objGear.dblPressureAngle * DegToRad) / 2
            End If
        End Set
    End Property
    ''' <summary>
    ''' The getter turns backlash into arc minutes at the pitch diameter: atan(backlash / diameter)
    ''' in degrees × 120. Example: 0.00728 on a diameter of 2 gives atan(0.00364) = 0.2086°, which
    ''' is about 25.0.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property dblCenterDistanceExtensionBacklashArcMinute As Double
        Get
            If TypeOf (Me.objComponent) Is Spur Then
                Dim objGear As Spur = Me.objComponent
                ' A zero or negative pitch diameter returns 0, so the division below never runs on
                ' a zero divisor.
                If objGear.dblPitchDiameter > 0 Then
                    Return Math.Atan(Me.dblCenterDistanceExtensionBacklash / objGear.dblPitchDiameter) / DegToRad * 120
                Else
                    Return 0
                End If
            Else
                Return 0
            End If
        End Get
    End Property

End Class
