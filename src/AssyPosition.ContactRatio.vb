' Computes mesh figures for a gear pair and exposes them as property-grid values: common divisors
' of the tooth counts, tooth frequency, hunting checks, start-of-active-profile and operating
' pitch diameters, contact ratios, approach and recess lengths, and the highest point of single
' tooth contact. Most results come from the shared DefaultGTX pair (objSpurGear1/2, objBevel01/02,
' objAPSpurGear1/2), while dblSAPDiameter and dblContactRatioFace use this position's own
' component and its parent. dblContactRatioSpur does more than return a value: it writes the
' approach, recess, contact-ratio and face-ratio fields that other getters only read, so those
' getters show the values left by the last evaluation of it. For a rack it temporarily rewrites
' gear 2's tooth count and type and restores both in a Finally block. String properties return
' "PRO Version only" when PROMode is off, or "n/a" when the component is not a Spur.
Imports System.ComponentModel
Imports GearTrax.OrderedPropertyGrid

Partial Public Class AssyPosition


#Region " Contact Ratio, Approach Length and Recess Length (Spur) "


#End Region

  ''' <summary>
  ''' Fills intCommonsBevel with every divisor shared by the two bevel tooth counts, in ascending
  ''' order, and leaves each count's own divisor list in intFactorsp and intFactorsg.
  ''' GetFrequencyBevel and CommonsBevel call it before reading the array.
  ''' </summary>
  Public Sub GetCommonsBevel()

    ' Each array starts as {1}, so 1 is always present and the lists are never empty, even when a
    ' tooth count is 0 or negative and the loops below do not run.
    ReDim intCommonsBevel(0)
    intCommonsBevel(0) = 1
    ReDim intFactorsp(0)
    intFactorsp(0) = 1
    ReDim intFactorsg(0)
    intFactorsg(0) = 1

    Dim i As Integer
    Dim j As Int16
    Dim k As Int16

    Dim u As Int16

    Dim TF As Boolean

    ' Int16 locals; the divisor test below works on the floating-point quotient, so no integer
    ' overflow can occur there.
    Dim tp As Int16 = DefaultGTX.objBevel01.intNumberOfTeeth
    Dim tg As Int16 = DefaultGTX.objBevel02.intNumberOfTeeth


    ' i is a divisor when tp / i has no fractional part. The loop runs up to tp itself, so the
    ' count is always in its own list. Example: tp = 12 gives 1, 2, 3, 4, 6, 12.
    For i = 2 To tp
      If (tp / i) = Int(tp / i) Then
        ' Grows the array by one slot and writes the new divisor into the last index.
        ReDim Preserve intFactorsp(intFactorsp.Length)
        intFactorsp(intFactorsp.Length - 1) = i
      End If
    Next i
    For i = 2 To tg
      If (tg / i) = Int(tg / i) Then
        ReDim Preserve intFactorsg(intFactorsg.Length)
        intFactorsg(intFactorsg.Length - 1) = i
      End If
    Next i

    ' Compares every pinion divisor with every gear divisor. A match is a common divisor of both
    ' counts.
    For j = 1 To intFactorsp.Length
      For k = 1 To intFactorsg.Length

        If intFactorsp(j - 1) = intFactorsg(k - 1) Then


          ' Linear search so that a value already in the list, including the seeded 1, is not
          ' added a second time.
          TF = False
          For u = 0 To intCommonsBevel.Length - 1
            If intFactorsp(j - 1) = intCommonsBevel(u) Then
              TF = True
              Exit For
            End If
          Next u
          If TF = False Then
            ReDim Preserve intCommonsBevel(intCommonsBevel.Length)
            intCommonsBevel(intCommonsBevel.Length - 1) = intFactorsp(j - 1)
          End If
        End If
      Next k
    Next j
    ' After the ascending sort, index 0 holds 1 and the last element is the greatest common
    ' divisor. Example: 12 and 18 give {1, 2, 3, 6}.
    Array.Sort(intCommonsBevel)

  End Sub
  ''' <summary>
  ''' Same steps as GetCommonsBevel, but uses the two spur gears and writes intCommons. It shares
  ''' the intFactorsp/intFactorsg arrays with that routine, so whichever of the two ran last decides
  ''' their contents.
  ''' </summary>
  Public Sub GetCommons()

    ReDim intCommons(0)
    intCommons(0) = 1
    ReDim intFactorsp(0)
    intFactorsp(0) = 1
    ReDim intFactorsg(0)
    intFactorsg(0) = 1

    Dim i As Integer
    Dim j As Int16
    Dim k As Int16

    Dim u As Int16

    Dim TF As Boolean

    ' tp and tg are the tooth counts of spur gears 1 and 2 on DefaultGTX, not of this position.
    Dim tp As Int16 = DefaultGTX.objSpurGear1.intNumberOfTeeth
    Dim tg As Int16 = DefaultGTX.objSpurGear2.intNumberOfTeeth


    For i = 2 To tp
      If (tp / i) = Int(tp / i) Then
        ReDim Preserve intFactorsp(intFactorsp.Length)
        intFactorsp(intFactorsp.Length - 1) = i
      End If
    Next i
    For i = 2 To tg
      If (tg / i) = Int(tg / i) Then
        ReDim Preserve intFactorsg(intFactorsg.Length)
        intFactorsg(intFactorsg.Length - 1) = i
      End If
    Next i

    For j = 1 To intFactorsp.Length
      For k = 1 To intFactorsg.Length

        If intFactorsp(j - 1) = intFactorsg(k - 1) Then


          TF = False
          For u = 0 To intCommons.Length - 1
            If intFactorsp(j - 1) = intCommons(u) Then
              TF = True
              Exit For
            End If
          Next u
          If TF = False Then
            ReDim Preserve intCommons(intCommons.Length)
            intCommons(intCommons.Length - 1) = intFactorsp(j - 1)
          End If
        End If
      Next k
    Next j
    ' Sorting puts the greatest common divisor last, which is where GetFrequency reads it.
    Array.Sort(intCommons)

  End Sub


#Region " Commons, Tooth Frequency and Hunting Mesh Cycle "

  ''' <summary>
  ''' Recomputes the common divisors on every read and joins them with ", ". Example: 12 and 18
  ''' teeth show "1, 2, 3, 6".
  ''' </summary>
  Public ReadOnly Property Commons() As String
    Get
      If DefaultGTX.PROMode = False Then Return "PRO Version only"
      GetCommons()
      Dim strCommons As String = "1"
      Dim i As Int16
      ' The string already starts with "1", and the sort guarantees index 0 is 1, so the loop
      ' starts at index 1.
      For i = 1 To intCommons.Length - 1
        strCommons = strCommons & ", " & intCommons(i).ToString
      Next i
      Return strCommons
    End Get
  End Property

  ''' <summary>
  ''' Bevel counterpart of Commons, built from intCommonsBevel.
  ''' </summary>
  Public ReadOnly Property CommonsBevel() As String
    Get
      If DefaultGTX.PROMode = False Then Return "PRO Version only"
      GetCommonsBevel()
      Dim strCommons As String = "1"
      Dim i As Int16
      For i = 1 To intCommonsBevel.Length - 1
        strCommons = strCommons & ", " & intCommonsBevel(i).ToString
      Next i
      Return strCommons
    End Get
  End Property


  Public ReadOnly Property ToothFrequency() As String 'spur
    Get
      If DefaultGTX.PROMode = False Then Return "PRO Version only"
      ' Calls GetFrequency, then formats the result with one decimal followed by the literal text
      ' "cpm".
      Return Format(GetFrequency, "0.0cpm")
    End Get
  End Property

  Public ReadOnly Property ToothFrequencyBevel() As String 'bevel
    Get
      If DefaultGTX.PROMode = False Then Return "PRO Version only"
      Return Format(GetFrequencyBevel, "0.0cpm")
    End Get
  End Property

  ''' <summary>
  ''' Returns rpm * tp * gcd / (tp * tg), which reduces to rpm * gcd / tg. Example: 1200 rpm with 12
  ''' and 18 teeth gives 1200 * 6 / 18 = 400.
  ''' </summary>
  Public Function GetFrequency() As Double
    GetCommons()

    Dim tp As Int16 = DefaultGTX.objSpurGear1.intNumberOfTeeth
    Dim tg As Int16 = DefaultGTX.objSpurGear2.intNumberOfTeeth


    ' When the pinion speed is zero the result is 0 without the division being evaluated.
    If dblRPMpinion = 0 Then Return 0
    ' CInt widens tp before the multiplication so the product of the two Int16 counts is an
    ' Integer. Example: 200 * 200 = 40000 would not fit in Int16.
    Return dblRPMpinion * tp * intCommons(intCommons.Length - 1) / (CInt(tp) * tg)

  End Function

  Public Function GetFrequencyBevel() As Double
    GetCommonsBevel()

    Dim tp As Int16 = DefaultGTX.objBevel01.intNumberOfTeeth
    Dim tg As Int16 = DefaultGTX.objBevel02.intNumberOfTeeth

    ' Same formula using the bevel speed and bevel counts. There is no zero-speed guard, but a
    ' zero speed still yields 0 whenever tg is nonzero.
    Return dblRPMBevel01 * tp * intCommonsBevel(intCommonsBevel.Length - 1) / (CInt(tp) * tg)

  End Function

#End Region

  Public ReadOnly Property HuntingMeshCycle() As String
    Get
      If DefaultGTX.PROMode = False Then Return "PRO Version only"
      ' Pinion rpm times pinion tooth count from the shared spur pair, formatted with one decimal.
      Return Format(DefaultGTX.objAPSpurGear1.dblRPMpinion * DefaultGTX.objSpurGear1.intNumberOfTeeth, "0.0")
    End Get
  End Property

  Public ReadOnly Property HuntingMeshCycleBevel() As String
    Get
      If DefaultGTX.PROMode = False Then Return "PRO Version only"
      Return Format(DefaultGTX.objAPBevel01.RPM_Bevel01 * DefaultGTX.objBevel01.intNumberOfTeeth, "0.0")
    End Get
  End Property

  ReadOnly Property Determination_Spur() As String
    Get
      If DefaultGTX.PROMode = False Then Return "PRO Version only"
      ' The hunting decision comes entirely from IsSpurHunting on the second spur assembly
      ' position. This property only turns that Boolean into text.
      If DefaultGTX.objAPSpurGear2.IsSpurHunting Then
        Return "Hunting"
      Else
        Return "Not Hunting"
      End If
    End Get
  End Property

  ReadOnly Property Determination_Bevel() As String
    Get
      If DefaultGTX.PROMode = False Then Return "PRO Version only"
      If DefaultGTX.objAPBevel02.IsBevelHunting Then
        Return "Hunting"
      Else
        Return "Not Hunting"
      End If
    End Get
  End Property

#Region " Properties for Spur components ONLY"



#Region " (v285) Start of Active Profile Diameter  "

  ''' <summary>
  ''' Index 1 of dblSAPDiameter is the pinion case. Both SAP strings use spur gear 1's decimals and
  ''' units.
  ''' </summary>
  <Browsable(False)>
  Public ReadOnly Property Start_of_Active_Profile_Pinion() As String
    Get
      '**************************************************************************
      '* This routine calculates the Start of Active Profile Diameter (version 2)
      '*
      '* Parameters:
      '*   current profile Outside Diameter for a pair of spur gears
      '**************************************************************************
      Return Format(dblSAPDiameter(1), DefaultGTX.objSpurGear1.strDecimals & DefaultGTX.objSpurGear1.LengthUnits)
    End Get
  End Property

  ''' <summary>
  ''' Index 0 of dblSAPDiameter is the gear case, formatted with gear 1's settings just like the
  ''' pinion string.
  ''' </summary>
  <Browsable(False)>
  Public ReadOnly Property Start_of_Active_Profile_Gear() As String
    Get
      '**************************************************************************
      '* This routine calculates the Start of Active Profile Diameter (version 2)
      '*
      '* Parameters:
      '*   current profile Outside Diameter for a pair of spur gears
      '**************************************************************************
      Return Format(dblSAPDiameter(0), DefaultGTX.objSpurGear1.strDecimals & DefaultGTX.objSpurGear1.LengthUnits)
    End Get
  End Property

#End Region
#Region " (v253) Operating and Pitch Diameters (Calculated) Moved from Spur Info screen "

  <Category("Spur")> _
  <Description("Pitch Diameter, Operating is a theoretical diameter at which a set of gears meshes. It normally equals the pitch diameter except when either of the gears is modified or the center distance has been modified.")> _
  <PropertyOrder(212)> _
  Public ReadOnly Property Diameter_Pitch_Operating() As String
    Get
      ' Reads this class's default indexed property with True and with False and shows both
      ' values.
      Dim MyPDP As Double = Me(True)
      Dim MyPDO As Double = Me(False)

      ' Values of 0.01 or below on either side are treated as having no parent, and the property
      ' shows that text instead of numbers.
      If (MyPDP > 0.01 And MyPDO > 0.01) Then
        Return "Me: " & Format(MyPDP, "0.000") & "; My parent: " & Format(MyPDO, "0.000")
      Else
        Return "No Parent"
      End If
    End Get
  End Property

  <Browsable(False)>
  Public ReadOnly Property Diameter_Pitch_Operating_Pinion() As String
    Get
      Dim MyPDP As Double = Me(True)
      Dim MyPDO As Double = Me(False)

      If (MyPDP > 0.01 And MyPDO > 0.01) Then
        ' The pinion string shows the False-indexed value and the gear string shows the
        ' True-indexed value. A missing parent shows "0.0000".
        Return Format(MyPDO, DefaultGTX.objSpurGear1.strDecimals & DefaultGTX.objSpurGear1.LengthUnits)
      Else
        Return "0.0000"
      End If
    End Get
  End Property

  <Browsable(False)>
  Public ReadOnly Property Diameter_Pitch_Operating_Gear() As String
    Get
      Dim MyPDP As Double = Me(True)
      Dim MyPDO As Double = Me(False)

      If (MyPDP > 0.01 And MyPDO > 0.01) Then
        Return Format(MyPDP, DefaultGTX.objSpurGear2.strDecimals & DefaultGTX.objSpurGear2.LengthUnits)
      Else
        Return "0.0000"
      End If
    End Get
  End Property


#End Region
#Region " Start of Active Profile "

  ''' <summary>
  ''' Returns the start-of-active-profile diameter from sqrt((2·C·sin αw − sqrt(Do² − Db²))² + Db²),
  ''' where Do is the outside diameter of one member and Db is the base diameter of the other.
  ''' Returns 0 unless this position has a parent, both components are Spur, and the mate type is
  ''' Gear.
  ''' </summary>
  Public ReadOnly Property dblSAPDiameter(ByVal Index As Int16) As Double

    '**************************************************************************
    '* This routine calculates the Start of Active Profile Diameter
    '*
    '* Parameters:
    '*   current profile (external) Outside Diameter for a pair of spur gears (current component)
    '*
    '* Returns:
    '*   outside diameter used for the generating tool to produce the current
    '*   gear.
    '**************************************************************************

    'Index = 0 if you need gear profile  (Cutting Tool)
    'Index = 1 for the meshing pinion.  (Pinion requiring Chamfer)


    Get
      With Me

        ' Each nested guard must pass. If any fails, execution falls through to Return 0.
        If .objParentAssyPosition IsNot Nothing Then
          If TypeOf .objComponent Is Spur Then
            If TypeOf .objParentAssyPosition.objComponent Is Spur Then

              Dim objMe As Spur = DirectCast(.objComponent, Spur)
              Dim objP As Spur = DirectCast(.objParentAssyPosition.objComponent, Spur)

              If .intMateType = MateType.Gear Then
                'active profile check.

#Region "Was Object"

                'Using the Cutting Tool Gear calculates SAP Diameter of Cutting Tool (for current object)
                Dim g As Double
                Dim h As Double
                Dim j As Double
                Dim k As Double

                If Index = 0 Then
                  ' h is twice the center distance times the sine of the working pressure angle.
                  ' The angle comes back in degrees, so it is converted to radians first.
                  h = 2 * .dblCenterDistanceActual * Math.Sin(dblWorkingPressureAngle(Me, .objParentAssyPosition) * (System.Math.PI / 180))
                  ' The parent's diameters are divided by the parent's Inch and multiplied by this
                  ' component's Inch, which puts them in this component's length units before they
                  ' are combined with this component's values.
                  j = Math.Sqrt(Math.Pow((objP.dblMajorDiameter / objP.Inch * objMe.Inch), 2) - Math.Pow((objP.dblBaseDiameter / objP.Inch * objMe.Inch), 2))
                  k = Math.Pow(objMe.dblBaseDiameter, 2)
                  ' g combines the two terms as the legs of a right triangle. Its hypotenuse is
                  ' the returned diameter.
                  g = Math.Sqrt(Math.Pow(h - j, 2) + k)
                Else

                  'Using the Chamfer?
                  'Calculates SAP Diameter of relating local pinion (pinion to requiring the chamfer to mesh with outgoing gear)
                  h = 2 * .dblCenterDistanceActual * Math.Sin(dblWorkingPressureAngle(Me, .objParentAssyPosition) * (System.Math.PI / 180))
                  ' Index 1 swaps the roles: this component supplies the outside diameter, and the
                  ' parent supplies the base diameter, rescaled into this component's units.
                  j = Math.Sqrt(Math.Pow(objMe.dblMajorDiameter, 2) - Math.Pow(objMe.dblBaseDiameter, 2))
                  k = Math.Pow(objP.dblBaseDiameter / objP.Inch * objMe.Inch, 2)
                  g = Math.Sqrt(Math.Pow(h - j, 2) + k)

                End If

                'Output either the Pinion Chamfer Diameter or the Gear Cutting Diameter
                Return g

#End Region

              End If
            End If
          End If
        End If
        ' Reached whenever any guard above fails, so callers get 0 rather than an error.
        Return 0

      End With
    End Get
  End Property

#End Region

#Region " Spur Gear/Rack Object Properties "

  <Category("Spur")> _
  <Description("Gear Efficiency for a simple pair of spur or helical gears.")> _
  <PropertyOrder(209)> _
  Public ReadOnly Property Efficiency() As String
    Get
      If TypeOf Me.objComponent Is Spur Then
        ' The percent sign is appended as literal text, so dblEfficiency is shown as stored.
        ' Example: 98.5 becomes "98.50%".
        Return Format(dblEfficiency, "0.00") & "%"
      Else
        Return "n/a"
      End If
    End Get
  End Property

  <Browsable(False)>
  Public ReadOnly Property dblRecessLength() As Double
    Get
      ' Returns the value last written by dblContactRatioSpur; nothing is computed here.
      Return m_dblRecessLength
    End Get
  End Property

#End Region



#Region " Traverse Base Pitch "

  <Browsable(False)>
  Public ReadOnly Property dblTraverseBasePitch() As Double
    Get
      ' Base pitch of spur gear 1: π times the base diameter divided by the tooth count. Example:
      ' a base diameter of 2 with 20 teeth gives 0.31416.
      Return ((Math.PI * DefaultGTX.objSpurGear1.dblBaseDiameter) / DefaultGTX.objSpurGear1.intNumberOfTeeth)
    End Get
  End Property

  <Category("Spur")> _
  <Description("Contact Ratio is the ratio of the arc of action to the circular pitch..  This value should be well over 1.0 to assure a smooth transfer of load from one pair of teeth to the next pair of teeth.")> _
  <PropertyOrder(214)> _
  Public ReadOnly Property Traverse_Base_Pitch() As String
    Get
      ' Formatted with this instance's strDecimals and LengthUnits, not gear 1's.
      Return Format(dblTraverseBasePitch, strDecimals & LengthUnits)
    End Get
  End Property


#End Region


#Region " Contact Ratio (Spur total) "
  ''' <summary>
  ''' Transverse contact ratio of the shared spur pair. As a side effect it sets
  ''' m_dblApproachLength, m_dblRecessLength, m_dblSpurContactRatio and, for the non-internal paths,
  ''' m_dblContactRatioFace. Other getters read these fields, so this property must be evaluated
  ''' before they show current values.
  ''' </summary>
  <Browsable(False)>
  Public ReadOnly Property dblContactRatioSpur() As Double
    Get

      Dim dblTanA As Double = dblWorkingPressureAngle(Me, DefaultGTX.objAPSpurGear1) * (Math.PI / 180)
      Dim dblTanB As Double = DefaultGTX.objSpurGear1.dblMajorDiameter / DefaultGTX.objSpurGear1.Inch * DefaultGTX.objSpurGear2.Inch

      'CHECK FOR INTERNAL GEARS, OTHERWISE ERROR IS GENERATED.
      If (DefaultGTX.objSpurGear2.External_Internal_Rack = GearTrax.Spur.ExternalInternalRack.Internal) Or (DefaultGTX.objSpurGear1.External_Internal_Rack = GearTrax.Spur.ExternalInternalRack.Internal) Then
        ' Internal-gear path: lengths are cleared first so that a failed call cannot leave old
        ' values behind. This path returns before the face-width section runs.
        Dim dblNearGear, dblFarGear, dblNearPinion, dblFarPinion, dblDistEngagement, dblContactEngagement, dblContactDisengagement, dblNearEndPinion As Double

        'SET APPROACH AND RECESS TO 0
        Me.m_dblApproachLength = 0#
        Me.m_dblRecessLength = 0#

        ' The output locals are read afterwards, so the results reach this code through them. The
        ' third and fourth are treated as the near and far pinion positions, the sixth as the
        ' engagement length, and the seventh as the disengagement position.
        DefaultGTX.objAPSpurGear2.dblLPSTC(False, dblNearGear, dblFarGear, dblNearPinion, dblFarPinion, dblDistEngagement, dblContactEngagement, dblContactDisengagement)

        'Save ContactRatio for analysis
        Me.m_dblSpurContactRatio = dblContactEngagement / (dblFarPinion - dblNearPinion)

        'NearEnd Pinion location: tanAlpha w * Rb
        dblNearEndPinion = Math.Tan(DefaultGTX.objAPSpurGear2.dblWorkingPressureAngle(Me, DefaultGTX.objAPSpurGear1) * (Math.PI / 180)) * DefaultGTX.objSpurGear1.dblBaseDiameter / 2
        ' tan(αw) times the pinion base radius locates the pitch point along the line of action.
        ' Approach is measured from the near pinion position up to that point, and recess from
        ' that point to the disengagement position.
        Me.m_dblApproachLength = (dblNearEndPinion - dblNearPinion)
        Me.m_dblRecessLength = (dblContactDisengagement - dblNearEndPinion)

        ' The internal case returns the ratio from dblLPSTC directly and skips the arc-of-action
        ' calculation below.
        Return Me.m_dblSpurContactRatio

      Else 'EXECUTE following code(APPROACH AND RECESS) IF NOT INTERNAL
        Dim dblNearGear, dblFarGear, dblNearPinion, dblFarPinion, dblDistEngagement As Double
        Dim dblContactEngagement, dblContactDisengagement, dblNearEndPinion As Double

        ' A rack is modelled as an external gear with 10000 teeth so that dblLPSTC can be reused,
        ' then gear 2 is switched back.
        If (DefaultGTX.objSpurGear2.External_Internal_Rack = GearTrax.Spur.ExternalInternalRack.Rack) Then
          'RACK:   approach and recess changed for a rack.

          'Save True value of Teeth:
          Dim intSaveTeeth As Int16 = DefaultGTX.objSpurGear2.intNumberOfTeeth
          ' Try/Finally ensures gear 2's real tooth count and Rack type are restored even if
          ' dblLPSTC throws. The exception still propagates to the caller.
          Try

          'Treat the rack as a large external gear:
          DefaultGTX.objSpurGear2.intNumberOfTeeth = 10000

          ' Must happen before the dblLPSTC call, because that call reads gear 2's type and tooth
          ' count.
          DefaultGTX.objSpurGear2.External_Internal_Rack = GearTrax.Spur.ExternalInternalRack.External

          'Before calculating contact ratio 
          Me.m_dblApproachLength = 0#
          Me.m_dblRecessLength = 0#

          ' Runs while gear 2 temporarily has 10000 teeth and the External type.
          DefaultGTX.objAPSpurGear2.dblLPSTC(False, dblNearGear, dblFarGear, dblNearPinion, dblFarPinion, dblDistEngagement, dblContactEngagement, dblContactDisengagement)

#Region "Should Include if Not an old file.(not 0)"
          'Restore the rack setting
          DefaultGTX.objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Rack
#End Region

          'Contact Ratio (for analysis)
          Me.m_dblSpurContactRatio = DefaultGTX.dblRackLineOfActionLength / (dblFarPinion - dblNearPinion)


          'NearEnd Pinion location: tanAlpha w * Rb
          dblNearEndPinion = Math.Tan(DefaultGTX.objAPSpurGear2.dblWorkingPressureAngle(Me, DefaultGTX.objAPSpurGear1) * (Math.PI / 180)) * DefaultGTX.objSpurGear1.dblBaseDiameter / 2
          ' The absolute value of the near pinion position is used in the rack case. The contact
          ' ratio stored just above uses DefaultGTX's rack line-of-action length instead of
          ' dblLPSTC's engagement value.
          Me.m_dblApproachLength = (dblNearEndPinion - Math.Abs(dblNearPinion))
          Me.m_dblRecessLength = (dblContactDisengagement - dblNearEndPinion)

          Finally
          ' Restores the saved tooth count. The type is set back to Rack again here so the restore
          ' also happens on the exception path.
          DefaultGTX.objSpurGear2.intNumberOfTeeth = intSaveTeeth
          DefaultGTX.objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Rack
          End Try


        Else
          ' If dblLPSTC throws, both the approach length and the recess length are reset to 0.
          Try
            'No saved teeth to reload into gear 2...

            DefaultGTX.objAPSpurGear2.dblLPSTC(False, dblNearGear, dblFarGear, dblNearPinion, dblFarPinion, dblDistEngagement, dblContactEngagement, dblContactDisengagement)
            ' External pair: approach is the distance from the near gear position to the near
            ' pinion position, and recess runs from there to the fifth output.
            Me.m_dblApproachLength = (dblNearPinion - dblNearGear)
            Me.m_dblRecessLength = (dblDistEngagement - dblNearPinion)

          Catch ex As Exception
            ' Any exception from dblLPSTC leaves both lengths at zero, which the percentage
            ' getters treat as their zero-sum case.
            Me.m_dblApproachLength = 0#
            Me.m_dblRecessLength = 0#
          End Try
        End If

        If (DefaultGTX.objSpurGear2.External_Internal_Rack = GearTrax.Spur.ExternalInternalRack.Internal) Or (DefaultGTX.objSpurGear1.External_Internal_Rack = GearTrax.Spur.ExternalInternalRack.Internal) Then

          Me.m_dblRecessLength = 0

        End If

        Dim dblApproach, dblRecess, dblFaceWidth As Double
        ' Uses the narrower face. Gear 1's width is rescaled into gear 2's units before the two
        ' are compared.
        dblFaceWidth = (DefaultGTX.objSpurGear2.dblFaceWidth)

#Region " Solving for unusual condition "

        If (dblFaceWidth > DefaultGTX.objSpurGear1.dblFaceWidth / DefaultGTX.objSpurGear1.Inch * DefaultGTX.objSpurGear2.Inch) Then _
          dblFaceWidth = (DefaultGTX.objSpurGear1.dblFaceWidth / DefaultGTX.objSpurGear1.Inch * DefaultGTX.objSpurGear2.Inch)

#End Region

        ' Face contact ratio F·tan(ψ)/p. A spur gear (ψ = 0) gives 0. Example: F = 1, ψ = 30°, p =
        ' 0.5236 gives 1.1027.
        Me.m_dblContactRatioFace = dblFaceWidth * Math.Tan((DefaultGTX.objSpurGear2.dblHelicalAngle) * (Math.PI / 180)) / DefaultGTX.objSpurGear2.dblCirclePitch

        ' Reads back the fields set above, so the arc of action matches whichever branch ran.
        dblApproach = dblApproachLength
        dblRecess = dblRecessLength

        Dim ArcOfAction As Double = dblApproach + dblRecess

        ' Arc of action divided by the base pitch (circular pitch of gear 1, rescaled to gear 2's
        ' units, times cos of gear 2's pressure angle). Example: 0.2 + 0.25 over 0.3927 · cos 20°
        ' (0.3690) gives about 1.2195.
        m_dblSpurContactRatio = ArcOfAction / ((DefaultGTX.objSpurGear1.dblCirclePitch / DefaultGTX.objSpurGear1.Inch * DefaultGTX.objSpurGear2.Inch * Math.Cos(DefaultGTX.objSpurGear2.dblPressureAngle * (Math.PI / 180))))

        Return Me.m_dblSpurContactRatio

      End If

    End Get

  End Property


  <Category("Spur")> _
  <Description("Contact Ratio is the ratio of the arc of action to the circular pitch..  This value should be well over 1.0 to assure a smooth transfer of load from one pair of teeth to the next pair of teeth.")> _
  <PropertyOrder(214)> _
  Public ReadOnly Property Contact_Ratio_Spur() As String
    Get
      If TypeOf Me.objComponent Is Spur Then
        ' Evaluating dblContactRatioSpur here also refreshes the approach and recess fields used
        ' by the neighbouring properties.
        Return Format(dblContactRatioSpur, "0.0000")
      Else
        Return "n/a"
      End If
    End Get
  End Property


#End Region


#Region " Approach and Recess Length (Spur) 20131005"

  <Category("Spur")> _
  <Description("The sum of the approach length and the recess length equal the total contact length for a pair of gear teeth.")> _
  <PropertyOrder(215)> _
  Public ReadOnly Property Contact_Length_Approach() As String
    Get
      If TypeOf Me.objComponent Is Spur Then
        ' Shows the stored approach length, which is only current after dblContactRatioSpur has
        ' run.
        Return Format(dblApproachLength, strDecimals & LengthUnits)
      Else
        Return "n/a"
      End If
    End Get
  End Property
  <Category("Spur")> _
  <Description("The sum of the approach length and the recess length equal the total contact length for a pair of gear teeth.")> _
  <PropertyOrder(215)> _
  Public ReadOnly Property Length_Line_of_Action() As String
    Get
      If TypeOf Me.objComponent Is Spur Then
        ' Formats dblLengthLineofAction in this instance's decimals and units.
        Return Format(Me.dblLengthLineofAction, strDecimals & LengthUnits)
      Else
        Return "n/a"
      End If
    End Get
  End Property
#End Region


#Region " Line of Action "
  <Browsable(False)>
  Public ReadOnly Property dblLengthLineofAction() As Double

    Get
      Dim dblHPSTC, dblHPSTCaxis, dblLOA, dblAL, dblRL, dblNRP, dblEnd As Double

      ' A rack returns DefaultGTX's rack line-of-action length without calling dblLPSTC.
      If DefaultGTX.objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Rack Then
        Return DefaultGTX.dblRackLineOfActionLength
      Else

        ' Returns the seventh output of dblLPSTC, the same slot that dblContactRatioSpur reads as
        ' the disengagement position.
        DefaultGTX.objAPSpurGear2.dblLPSTC(False, dblNRP, dblHPSTC, dblAL, dblRL, dblLOA, dblHPSTCaxis, dblEnd)
        Return dblEnd

      End If

    End Get

  End Property

#End Region

#Region " Approach and Recess Percentage 20131005 "


  <Browsable(False)>
  Public ReadOnly Property dblApproachLength() As Double

    Get
      Return m_dblApproachLength
    End Get

  End Property
  <Browsable(False)>
  Public ReadOnly Property dblApproachPercentage() As Double

    Get
      ' Approach share of the total contact length. Example: approach 0.2 and recess 0.25 give
      ' 0.4444, shown as "44.44%". A zero sum returns 0 to avoid dividing by zero.
      If m_dblApproachLength + m_dblRecessLength = 0 Then
        Return 0
      Else
        Return (m_dblApproachLength / (m_dblApproachLength + m_dblRecessLength))
      End If

    End Get

  End Property

  Public ReadOnly Property Approach_Length_Percentage() As String
    Get
      ' Both percentage strings read the second spur assembly position, not this instance.
      Return Format(DefaultGTX.objAPSpurGear2.dblApproachPercentage, "0.00%")
    End Get
  End Property

  Public ReadOnly Property Recess_Length_Percentage() As String
    Get
      Return Format(DefaultGTX.objAPSpurGear2.dblRecessPercentage, "0.00%")

    End Get
  End Property

  <Browsable(False)>
  Public ReadOnly Property dblRecessPercentage() As Double

    Get
      'Prevents Divide by Zero Error
      If m_dblApproachLength + m_dblRecessLength = 0 Then
        ' A zero sum triggers a full recalculation through Default1, but this read still returns
        ' 0. The recalculated figures appear on a later read.
        Default1.RecalculateALL()
        Return 0
      Else
        Return (m_dblRecessLength / (m_dblApproachLength + m_dblRecessLength))
      End If

    End Get

  End Property

#End Region


  <Category("Spur")> _
  <Description("The sum of the recess length and the approach length equal the total contact length for a pair of gear teeth.")> _
  <PropertyOrder(216)> _
  Public ReadOnly Property Contact_Length_Recess() As String
    Get
      If TypeOf Me.objComponent Is Spur Then
        Return Format(dblRecessLength, strDecimals & LengthUnits)
      Else
        Return "n/a"
      End If
    End Get
  End Property


#Region " Contact Ratio Face (Spur)"

  <Category("Spur")> _
  <Description("Contact Ratio Face is the face contact ratio for a helical gear set.")> _
  <PropertyOrder(218)> _
  Public ReadOnly Property Contact_Ratio_Face() As String
    Get
      If TypeOf Me.objComponent Is Spur Then
        ' Four-decimal string of dblContactRatioFace for Spur components.
        Return Format(dblContactRatioFace, "0.0000")
      Else
        Return "n/a"
      End If
    End Get
  End Property

  <Browsable(False)>
  Public ReadOnly Property dblContactRatioFace() As Double
    Get

      ' Assigns the property's implicit return value. Every path below leaves through an explicit
      ' Return.
      dblContactRatioFace = 0

      With Me
        If .objParentAssyPosition IsNot Nothing Then
          If TypeOf .objComponent Is Spur Then
            If TypeOf .objParentAssyPosition.objComponent Is Spur Then

              Dim objMe As Spur = DirectCast(.objComponent, Spur)
              Dim objP As Spur = DirectCast(.objParentAssyPosition.objComponent, Spur)

              If .intMateType = MateType.Gear Then
                'active profile check.


                Dim dblFaceWidth As Double = objMe.dblFaceWidth
                ' The narrower of this component's and its parent's face widths is used, with no
                ' unit rescaling on this path.
                If dblFaceWidth > objP.dblFaceWidth Then _
                  dblFaceWidth = objP.dblFaceWidth
                Return dblFaceWidth * Math.Tan((objMe.dblHelicalAngle) * (Math.PI / 180)) / objMe.dblCirclePitch

              End If
            End If
          End If
        End If
      End With

      ' Without a parent, a Spur pair and a Gear mate, the value last stored by
      ' dblContactRatioSpur is returned instead.
      Return m_dblContactRatioFace
    End Get
  End Property

#End Region


#Region " Contact Ratio Total (Spur)"

  <Category("Spur")> _
  <Description("Contact Ratio Total is the total contact ratio for a helical gear set.")> _
  <PropertyOrder(217)> _
  Public ReadOnly Property Contact_Ratio_Total() As String
    Get
      If TypeOf Me.objComponent Is Spur Then

        ' Transverse ratio plus face ratio. The transverse getter runs first and can refresh the
        ' stored face value used in the fallback case.
        Return Format(dblContactRatioSpur + dblContactRatioFace, "0.0000")
      Else
        Return "n/a"
      End If

    End Get
  End Property

#End Region

#Region " Highest point of single tooth contact "

  'Highest point of single tooth contact
  <Category("Spur")> _
  <Description("Highest point of single tooth contact")> _
  <PropertyOrder(219)> _
  Public ReadOnly Property HPSTC() As String
    Get
      If TypeOf Me.objComponent Is Spur Then
        ' Both diameters use a fixed four-decimal format, unlike HPSTCp and HPSTCg, which use each
        ' gear's own decimals and units.
        Return "Pinion: " & Format(Me.dblHPSTC(True), "0.0000") & "  Gear: " & Format(Me.dblHPSTC(False), "0.0000")
      Else
        Return "n/a"
      End If
    End Get
  End Property

  <Browsable(False)>
  Public ReadOnly Property HPSTCp() As String
    Get
      If TypeOf Me.objComponent Is Spur Then
        ' Pinion value in gear 1's format; HPSTCg uses gear 2's format.
        Return Format(Me.dblHPSTC(True), DefaultGTX.objSpurGear1.strDecimals & DefaultGTX.objSpurGear1.LengthUnits)
      Else
        Return "n/a"
      End If
    End Get
  End Property

  <Browsable(False)>
  Public ReadOnly Property HPSTCg() As String
    Get
      If TypeOf Me.objComponent Is Spur Then
        Return Format(Me.dblHPSTC(False), DefaultGTX.objSpurGear2.strDecimals & DefaultGTX.objSpurGear2.LengthUnits)
      Else
        Return "n/a"
      End If
    End Get
  End Property


#End Region

#Region " Value of TanD(Spur) 112115 "

  Public ReadOnly Property dblTanC(ByVal objMe As Spur, ByVal objP As Spur, ByVal Index As Integer) As Double
    Get
      Dim ArcCosC As Double = 0
      dblTanC = 0
      'This formula Evaluates objMe or objP as Fixed Index = 0 is Pinion, Index = 1 is gear.
      If Index = 0 Then
        ' cos of the tip pressure angle is N·cos φ divided by (outside diameter / Inch × diametral
        ' pitch). ArcCos turns that into the angle in radians.
        ArcCosC = Formulas.ArcCos(objMe.intNumberOfTeeth * Math.Cos(objMe.dblPressureAngle * (Math.PI / 180)) / (objMe.dblMajorDiameter / objMe.Inch * objMe.dblDiametralPitch))
        ' Subtracts one tooth angle 2π/N from the tangent of that angle, then returns the
        ' arctangent of the result. Any Index other than 0 or 1 returns 0.
        dblTanC = Math.Atan((Math.Tan(ArcCosC) - (2 * Math.PI) / objMe.intNumberOfTeeth))

      ElseIf Index = 1 Then
        ArcCosC = Formulas.ArcCos(objP.intNumberOfTeeth * Math.Cos(objP.dblPressureAngle * (Math.PI / 180)) / (objP.dblMajorDiameter / objP.Inch * objP.dblDiametralPitch))
        dblTanC = Math.Atan((Math.Tan(ArcCosC) - (2 * Math.PI) / objP.intNumberOfTeeth))
      End If
      Return dblTanC

    End Get
  End Property

  ''' <summary>
  ''' Computed from DefaultGTX's spur gears 1 and 2. A = tan φ − (Ng/Np)·(tan αa − tan φ), where αa
  ''' comes from gear 2's tip. The pinion result is A + 2π/Np, and the gear result is −A + 2π/Ng.
  ''' </summary>
  Public ReadOnly Property dblTanD(ByVal objPinion As Spur, ByVal objGear As Spur, ByVal blnPinion As Boolean) As Double
    Get

      Dim ArcCosC, dblANDA, dblANDB As Double

      'Part of Arc Cos Calculation
      ArcCosC = DefaultGTX.objSpurGear2.intNumberOfTeeth * Math.Cos(DefaultGTX.objSpurGear2.dblPressureAngle * (Math.PI / 180)) / (DefaultGTX.objSpurGear2.dblMajorDiameter / DefaultGTX.objSpurGear2.Inch * DefaultGTX.objSpurGear2.dblDiametralPitch)

      'Value of Arc Cos C
      ArcCosC = Formulas.ArcCos(ArcCosC)

      'Steps:
      'A = Math.Tan(gin) - (gears'n / pinions'n) * (Math.Tan(ArcCosC) - Math.Tan(gin))

      dblANDA = Math.Tan(DefaultGTX.objSpurGear2.dblPressureAngle * (Math.PI / 180)) - ((DefaultGTX.objSpurGear2.intNumberOfTeeth / DefaultGTX.objSpurGear1.intNumberOfTeeth) * (Math.Tan(ArcCosC) - Math.Tan(DefaultGTX.objSpurGear2.dblPressureAngle * (Math.PI / 180))))

      ' Taking the arctangent here and the tangent again below returns A unchanged, and tan(−atan
      ' A) gives −A.
      dblANDA = Math.Atan(dblANDA)

      If blnPinion = True Then
        'Value for Pinion
        dblANDB = Math.Tan(dblANDA) + 2 * Math.PI / DefaultGTX.objSpurGear1.intNumberOfTeeth
        Return dblANDB
      Else
        dblANDB = Math.Tan(-dblANDA) + 2 * Math.PI / DefaultGTX.objSpurGear2.intNumberOfTeeth
        'Value for Gear..'Review Gear to Pinion and Pinion to Gear.  Values Reversed
        Return dblANDB
      End If

    End Get

  End Property
#End Region

#Region " Value of Highest point of single tooth contact "

  Public ReadOnly Property dblHPSTC(ByVal blnPinion As Boolean) As Double
    Get
      ' The working pressure angle is passed to Math.Cos in this routine exactly as
      ' dblWorkingPressureAngle returns it.
      Dim dblAlpha As Double = DefaultGTX.objAPSpurGear2.dblWorkingPressureAngle(DefaultGTX.objAPSpurGear2, DefaultGTX.objAPSpurGear1)
      Dim i As Int16 = DefaultGTX.objSpurGear1.intNumberOfTeeth         'pinion teeth
      Dim j As Int16 = DefaultGTX.objSpurGear2.intNumberOfTeeth         'gear teeth
      Dim g As Double = j / i                                           'gear ratio

      Dim Rp As Double = DefaultGTX.objSpurGear1.dblPitchDiameter / 2.0  'pinion PR
      Dim Rg As Double = Rp * g                                         'gear PR

      Dim Beta As Double = DefaultGTX.objSpurGear2.dblPressureAngle * (Math.PI / 180.0) 'pressure angle (input angle)
      Dim BetaPrime As Double = Math.Atan((Math.Cos(dblAlpha)) / (1 + Math.Cos(Beta)) * Math.Tan(Beta))


      ' Pinion pitch radius times cos of the input pressure angle. Rgp is used as the base radius
      ' in every expression below.
      Dim Rgp As Double = Rp * Math.Cos(Beta)                           'base radius

      Dim dblCenterDistance As Double = DefaultGTX.objAPSpurGear2.dblCenterDistanceActual 'Center Distance

      Dim A As Double                                                   'Arc of action (radians)
      If DefaultGTX.objSpurGear2.External_Internal_Rack = GearTrax.Spur.ExternalInternalRack.External Then
        ' External mesh adds the two radii and internal subtracts them before dividing by the
        ' actual center distance, giving the angle A.
        A = Formulas.ArcCos((Rg + Rgp) / dblCenterDistance)
      Else
        A = Formulas.ArcCos((Rg - Rgp) / dblCenterDistance)
      End If

      ' One pitch measured on the pinion base circle (2π·Rgp divided by pinion teeth). It is used
      ' to shift positions along the line of action.
      Dim Ap As Double = 2.0 * Math.PI * Rgp / i                        'Arc of action pitch
      Dim Pb As Double = (Math.PI * Math.Cos(Beta)) / DefaultGTX.objSpurGear2.dblDiametralPitch 'Base pitch
      Dim n As Double = Formulas.ArcCos(Pb / Ap)                        'Angle difference (radians)

      Dim Gear_TC As Object                                             'Gear tip circle
      If DefaultGTX.objSpurGear2.External_Internal_Rack = GearTrax.Spur.ExternalInternalRack.External Then
        ' External gear 2 uses half its major diameter as the tip circle, and internal gear 2 uses
        ' half its minor diameter.
        Gear_TC = DefaultGTX.objSpurGear2.dblMajorDiameter / 2
      Else
        Gear_TC = DefaultGTX.objSpurGear2.dblMinorDiameter / 2
      End If
      Dim Pinion_TC As Double = DefaultGTX.objSpurGear1.dblMajorDiameter / 2 'Pinion tip circle
      ' Distance along the line of action from the base-circle tangent point to the pinion tip
      ' circle (Pythagoras with the base radius).
      Dim P As Double = (Pinion_TC ^ 2 - Rgp ^ 2) ^ 0.5                 'length of pinion tip to base circle 2
      Dim Q As Double = P - Ap                                          'Working Length arc
      ' H is the center distance times sin A.
      Dim H As Double = dblCenterDistance * Math.Sin(A)                 'height of line of action
      Dim N2 As Double                                                  'length of the Line of action from base circle Gear to end of the work area of the line of action gear plus additional line of action
      If DefaultGTX.objSpurGear2.External_Internal_Rack = GearTrax.Spur.ExternalInternalRack.External Then
        ' Subtracts the gear-tip distance from H and adds one base pitch. The internal case
        ' negates the whole expression.
        N2 = H - (Gear_TC ^ 2 - Rgp ^ 2) ^ 0.5 + Ap
      Else
        N2 = -(H - (Gear_TC ^ 2 - Rgp ^ 2) ^ 0.5 + Ap)
      End If
      Dim P2 As Double = N2 + Ap                                        'length of the Line of action from base circle to end of the work area of the line of action
      Dim Yc As Double = Math.Sqrt(Rgp ^ 2 + P ^ 2)                     'pinion distance from the Gp to HPSTC point along the line of contact
      Dim xc As Double = Math.Sqrt(Rgp ^ 2 + P2 ^ 2)                    'gear distance from the Gp to HPSTC point along the line of contact

      If blnPinion = True Then 'Pinion
        ' Each side combines its line-of-action distance with Rgp by Pythagoras twice, then
        ' doubles the result to return a diameter.
        Return Math.Sqrt((Rgp ^ 2) + (Yc ^ 2)) * 2
      Else
        Return Math.Sqrt((Rgp ^ 2) + (xc ^ 2)) * 2
      End If

    End Get

  End Property

#End Region

#End Region

End Class
