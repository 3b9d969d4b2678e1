' Copies current values from model objects back into the form's bound input controls and redraws a
' spline fit chart. ResetValue walks a collection of controls, picking a branch first by the
' control's type and then by the type of the object the control holds at Components.Item(1). Most
' branches scan that object's public properties for the one whose name equals the control's
' PropertyName and write its value into Text, strValue or Checked; when no name matches, the
' control keeps its value. Option Compare Binary makes these name tests exact and case-sensitive.
' Some branches also write to controls held on Module1 or read from DefaultGTX, so those shared
' objects must exist before the call.
Option Compare Binary
Option Explicit On
Imports Microsoft.Win32
Imports System.IO.IsolatedStorage
Imports System.Reflection
Imports System.Security.Permissions
Imports System.Data
Imports System.Drawing.Printing


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes a VB Collection whose entries are the form's bound controls; entries of any other type
    ''' fall through every branch untouched. Nothing is returned: all results are written into the
    ''' controls themselves and into shared controls on Module1.
    ''' </summary>
    Sub ResetValue(myCOL As Collection)
        Dim myKey As Object
        Dim myType As Type
        Dim intCheck As Short
        ' Each entry is typed Object, so the members used below are reached through CType casts
        ' chosen by the type tests that follow.
        For Each myKey In myCOL
            ' GetType gives the exact runtime type, so the Is tests against it match TextBoxKC and
            ' RadioButtonKC only, not classes derived from them; the TypeOf tests further down
            ' also accept derived classes.
            myType = myKey.GetType
            If myType Is GetType(TextBoxKC) Then
                ' Inside this With block, Components holds the model object to read from and
                ' PropertyName names the property to show.
                With CType(myKey, TextBoxKC)
                    ' Only the object at Item(1) is consulted, and its type decides which model
                    ' class is searched; if it matches none of the listed classes, the text box is
                    ' left as it is.
                    If TypeOf .Components.Item(1) Is Spur Then
                        Dim myComp As Spur = CType(.Components.Item(1), Spur)
                        ' GetProperties with no arguments returns the public properties of the
                        ' class; the loop stops at the first name equal to PropertyName, so an
                        ' unknown name leaves Text unchanged.
                        For Each objprop As System.Reflection.PropertyInfo In GetType(Spur).GetProperties()
                            If objprop.Name = .PropertyName Then
                                ' This property is read through a direct call with the argument
                                ' True instead of through GetValue, which passes no index
                                ' arguments; every other Spur property takes the general path
                                ' below.
                                If objprop.Name = "Roll_Angle_at_Operating_Diameter" Then
                                    .Text = myComp.Roll_Angle_at_Operating_Diameter(True)
                                Else
                                    If objprop.Name = "Keyway" Then
                                        intCheck = 9
                                    End If
                                    ' ToString is called on the returned object, so a property
                                    ' that yields Nothing raises an exception here, while the CStr
                                    ' used by the other model branches returns Nothing without
                                    ' throwing.
                                    .Text = (objprop.GetValue(myComp)).ToString()
                                End If
                                Exit For
                            End If
                        Next
                    ElseIf TypeOf .Components.Item(1) Is SpurSizing Then
                        Dim myComp As SpurSizing = CType(.Components.Item(1), SpurSizing)
                        For Each objprop As System.Reflection.PropertyInfo In GetType(SpurSizing).GetProperties()
                            If objprop.Name = .PropertyName Then
                                ' CStr converts numbers with the current culture, so a Double 2.5
                                ' becomes "2.5" or "2,5" depending on regional settings, and a
                                ' Boolean True becomes "True".
                                .Text = CStr(objprop.GetValue(myComp))
                                Exit For
                            End If
                        Next
                    ElseIf TypeOf .Components.Item(1) Is Bevel Then
                        Dim myComp As Bevel = CType(.Components.Item(1), Bevel)
                        For Each objprop As System.Reflection.PropertyInfo In GetType(Bevel).GetProperties()
                            If objprop.Name = .PropertyName Then
                                .Text = CStr(objprop.GetValue(myComp))
                                Exit For
                            End If
                        Next
                    ElseIf TypeOf .Components.Item(1) Is AssyPosition Then
                        Dim myComp As AssyPosition = CType(.Components.Item(1), AssyPosition)
                        For Each objprop As System.Reflection.PropertyInfo In GetType(AssyPosition).GetProperties()
                            If objprop.Name = .PropertyName Then
                                .Text = CStr(objprop.GetValue(myComp))
                                Exit For
                            End If
                        Next
                    ElseIf TypeOf .Components.Item(1) Is Sprocket Then
                        Dim myComp As Sprocket = CType(.Components.Item(1), Sprocket)
                        For Each objprop As System.Reflection.PropertyInfo In GetType(Sprocket).GetProperties()
                            If objprop.Name = .PropertyName Then
                                .Text = CStr(objprop.GetValue(myComp))
                                Exit For
                            End If
                        Next
                    ElseIf TypeOf .Components.Item(1) Is GearBelt Then
                        Dim myComp As GearBelt = CType(.Components.Item(1), GearBelt)
                        For Each objprop As System.Reflection.PropertyInfo In GetType(GearBelt).GetProperties()
                            If objprop.Name = .PropertyName Then
                                .Text = CStr(objprop.GetValue(myComp))
                                Exit For
                            End If
                        Next
                    ElseIf TypeOf .Components.Item(1) Is BeltPulley Then
                        Dim myComp As BeltPulley = CType(.Components.Item(1), BeltPulley)
                        For Each objprop As System.Reflection.PropertyInfo In GetType(BeltPulley).GetProperties()
                            If objprop.Name = .PropertyName Then
                                .Text = CStr(objprop.GetValue(myComp))
                                Exit For
                            End If
                        Next
                    ElseIf TypeOf .Components.Item(1) Is WormGearSet Then
                        Dim myComp As WormGearSet = CType(.Components.Item(1), WormGearSet)
                        For Each objprop As System.Reflection.PropertyInfo In GetType(WormGearSet).GetProperties()
                            If objprop.Name = .PropertyName Then
                                If (objprop.Name = .PropertyName) Then
                                    .Text = CStr(objprop.GetValue(myComp))
                                    Exit For
                                End If
                            End If
                        Next
                    ElseIf TypeOf .Components.Item(1) Is SplineExternal Then
                        Dim myComp As SplineExternal = CType(.Components.Item(1), SplineExternal)
                        For Each objprop As System.Reflection.PropertyInfo In GetType(SplineExternal).GetProperties()
                            If objprop.Name = "intClassFitJIS" Then
                                intCheck = 89
                            End If
                            If .PropertyName = "intClassFitJIS" Then
                                intCheck = 89
                            End If
                            If objprop.Name = .PropertyName Then
                                .Text = CStr(objprop.GetValue(myComp))
                                Exit For
                            End If
                        Next
                    ElseIf TypeOf .Components.Item(1) Is SplineInternal Then
                        Dim myComp As SplineInternal = CType(.Components.Item(1), SplineInternal)
                        For Each objprop As System.Reflection.PropertyInfo In GetType(SplineInternal).GetProperties()
                            If objprop.Name = .PropertyName Then
                                .Text = CStr(objprop.GetValue(myComp))
                                Exit For
                            End If
                        Next
                    ElseIf TypeOf .Components.Item(1) Is CycloidalSet Then
                        Dim myComp As CycloidalSet = CType(.Components.Item(1), CycloidalSet)
                        For Each objprop As System.Reflection.PropertyInfo In GetType(CycloidalSet).GetProperties()
                            If objprop.Name = .PropertyName Then
                                .Text = CStr(objprop.GetValue(myComp))
                                Exit For
                            End If
                        Next
                    ElseIf TypeOf .Components.Item(1) Is Elliptical Then
                        Dim myComp As Elliptical = CType(.Components.Item(1), Elliptical)
                        For Each objprop As System.Reflection.PropertyInfo In GetType(Elliptical).GetProperties()
                            If objprop.Name = .PropertyName Then
                                .Text = CStr(objprop.GetValue(myComp))
                                Exit For
                            End If
                        Next
                    ElseIf TypeOf .Components.Item(1) Is Options Then
                        Dim myComp As Options = CType(.Components.Item(1), Options)
                        For Each objprop As System.Reflection.PropertyInfo In GetType(Options).GetProperties()
                            If objprop.Name = .PropertyName Then
                                .Text = CStr(objprop.GetValue(myComp))
                                Exit For
                            End If
                        Next
                    ElseIf TypeOf .Components.Item(1) Is CompanyStandard Then
                        Dim myComp As CompanyStandard = CType(.Components.Item(1), CompanyStandard)
                        For Each objprop As System.Reflection.PropertyInfo In GetType(CompanyStandard).GetProperties()
                            If objprop.Name = .PropertyName Then
                                .Text = CStr(objprop.GetValue(myComp))
                                Exit For
                            End If
                        Next
                    ElseIf TypeOf .Components.Item(1) Is PlanetarySetup Then
                        Dim myComp As PlanetarySetup = CType(.Components.Item(1), PlanetarySetup)
                        For Each objprop As System.Reflection.PropertyInfo In GetType(PlanetarySetup).GetProperties()
                            If objprop.Name = .PropertyName Then
                                .Text = CStr(objprop.GetValue(myComp))
                                Exit For
                            End If
                        Next
                    End If
                End With
            ElseIf myType Is GetType(RadioButtonKC) Then
                With CType(myKey, RadioButtonKC)
                    ' Radio buttons are refreshed only when bound to a PlanetarySetup; any other
                    ' component type leaves them unchanged.
                    If TypeOf .Components.Item(1) Is PlanetarySetup Then
                        For Each objprop As System.Reflection.PropertyInfo In GetType(PlanetarySetup).GetProperties()
                            If objprop.Name = .PropertyName Then
                                ' The component at Item(1) only selects this branch; the value
                                ' itself is read from the shared Module1.objPlanetarySetup. CBool
                                ' turns a numeric 0 into False and any other number into True.
                                .Checked = CBool(objprop.GetValue(Module1.objPlanetarySetup))
                                Exit For
                            End If
                        Next
                    End If
                End With
            End If ' myType is ...
            ' This test is a separate If rather than part of the chain above, so it runs for every
            ' entry; the ElseIf chain that follows then handles combo boxes, numeric boxes, charts
            ' and check boxes, at most one of them per entry.
            If TypeOf myKey Is ComboBoxKC Then
                With CType(myKey, ComboBoxKC)
                    ' A combo box with no components is skipped here before Item(1) is read.
                    If .Components.Count > 0 Then
                        If TypeOf .Components.Item(1) Is Spur Then
                            Dim myComp As Spur = CType(.Components.Item(1), Spur)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(Spur).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .Text = (objprop.GetValue(myComp)).ToString()
                                    ' For a property named Keyway whose text is "0", the box shows
                                    ' "Bore_only" instead: a Keyway of 0 first sets Text to "0",
                                    ' and this test then replaces it. VB And evaluates both sides,
                                    ' and here both are plain comparisons.
                                    If (objprop.Name = "Keyway") And (.Text = "0") Then
                                        .Text = "Bore_only"
                                    End If
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is AssemblyGTX Then
                            ' AssemblyGTX components are handled only for combo boxes, and no
                            ' Keyway substitution is applied to them.
                            Dim myComp As AssemblyGTX = CType(.Components.Item(1), AssemblyGTX)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(AssemblyGTX).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .Text = (objprop.GetValue(myComp)).ToString()
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is Bevel Then
                            Dim myComp As Bevel = CType(.Components.Item(1), Bevel)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(Bevel).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .Text = (objprop.GetValue(myComp)).ToString()
                                    ' The same Keyway rule as for Spur is repeated in each branch
                                    ' below except Options, so a class without a Keyway property
                                    ' simply never reaches the substitution.
                                    If (objprop.Name = "Keyway") And (.Text = "0") Then
                                        .Text = "Bore_only"
                                    End If
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is Sprocket Then
                            Dim myComp As Sprocket = CType(.Components.Item(1), Sprocket)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(Sprocket).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .Text = (objprop.GetValue(myComp)).ToString()
                                    If (objprop.Name = "Keyway") And (.Text = "0") Then
                                        .Text = "Bore_only"
                                    End If
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is GearBelt Then
                            Dim myComp As GearBelt = CType(.Components.Item(1), GearBelt)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(GearBelt).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .Text = (objprop.GetValue(myComp)).ToString()
                                    If (objprop.Name = "Keyway") And (.Text = "0") Then
                                        .Text = "Bore_only"
                                    End If
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is BeltPulley Then
                            Dim myComp As BeltPulley = CType(.Components.Item(1), BeltPulley)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(BeltPulley).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .Text = (objprop.GetValue(myComp)).ToString()
                                    If (objprop.Name = "Keyway") And (.Text = "0") Then
                                        .Text = "Bore_only"
                                    End If
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is WormGearSet Then
                            Dim myComp As WormGearSet = CType(.Components.Item(1), WormGearSet)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(WormGearSet).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .Text = (objprop.GetValue(myComp)).ToString()
                                    If (objprop.Name = "Keyway") And (.Text = "0") Then
                                        .Text = "Bore_only"
                                    End If
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is SplineExternal Then
                            Dim myComp As SplineExternal = CType(.Components.Item(1), SplineExternal)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(SplineExternal).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .Text = (objprop.GetValue(myComp)).ToString()
                                    If (objprop.Name = "Keyway") And (.Text = "0") Then
                                        .Text = "Bore_only"
                                    End If
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is SplineInternal Then
                            Dim myComp As SplineInternal = CType(.Components.Item(1), SplineInternal)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(SplineInternal).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .Text = (objprop.GetValue(myComp)).ToString()
                                    If (objprop.Name = "Keyway") And (.Text = "0") Then
                                        .Text = "Bore_only"
                                    End If
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is CycloidalSet Then
                            Dim myComp As CycloidalSet = CType(.Components.Item(1), CycloidalSet)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(CycloidalSet).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .Text = (objprop.GetValue(myComp)).ToString()
                                    If (objprop.Name = "Keyway") And (.Text = "0") Then
                                        .Text = "Bore_only"
                                    End If
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is Elliptical Then
                            Dim myComp As Elliptical = CType(.Components.Item(1), Elliptical)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(Elliptical).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .Text = (objprop.GetValue(myComp)).ToString()
                                    If (objprop.Name = "Keyway") And (.Text = "0") Then
                                        .Text = "Bore_only"
                                    End If
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is Options Then
                            ' Options values are shown as plain text with no Keyway substitution.
                            Dim myComp As Options = CType(.Components.Item(1), Options)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(Options).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .Text = (objprop.GetValue(myComp)).ToString()
                                    Exit For
                                End If
                            Next
                        End If
                    End If '.Components.Count>0
                End With
            ElseIf TypeOf myKey Is NumericUpDownBoxKC Then
                ' Numeric up-down boxes receive the value as a string through strValue rather than
                ' Text; because the string comes from ToString, its decimal separator follows the
                ' current culture.
                With CType(myKey, NumericUpDownBoxKC)
                    ' With no components the box keeps its current value.
                    If .Components.Count > 0 Then
                        If TypeOf .Components.Item(1) Is Spur Then
                            Dim myComp As Spur = CType(.Components.Item(1), Spur)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(Spur).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    ' If the property returns Nothing, ToString throws, and since
                                    ' this method has no handler the remaining entries of myCOL
                                    ' are not processed.
                                    .strValue = (objprop.GetValue(myComp)).ToString()
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is Bevel Then
                            Dim myComp As Bevel = CType(.Components.Item(1), Bevel)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(Bevel).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .strValue = (objprop.GetValue(myComp)).ToString()
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is Sprocket Then
                            Dim myComp As Sprocket = CType(.Components.Item(1), Sprocket)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(Sprocket).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .strValue = (objprop.GetValue(myComp)).ToString()
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is GearBelt Then
                            Dim myComp As GearBelt = CType(.Components.Item(1), GearBelt)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(GearBelt).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .strValue = (objprop.GetValue(myComp)).ToString()
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is BeltPulley Then
                            Dim myComp As BeltPulley = CType(.Components.Item(1), BeltPulley)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(BeltPulley).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .strValue = (objprop.GetValue(myComp)).ToString()
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is WormGearSet Then
                            Dim myComp As WormGearSet = CType(.Components.Item(1), WormGearSet)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(WormGearSet).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .strValue = (objprop.GetValue(myComp)).ToString()
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is SplineExternal Then
                            Dim myComp As SplineExternal = CType(.Components.Item(1), SplineExternal)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(SplineExternal).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .strValue = (objprop.GetValue(myComp)).ToString()
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is SplineInternal Then
                            Dim myComp As SplineInternal = CType(.Components.Item(1), SplineInternal)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(SplineInternal).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .strValue = (objprop.GetValue(myComp)).ToString()
                                    Exit For
                                End If
                            Next

                        ElseIf TypeOf .Components.Item(1) Is CycloidalSet Then
                            Dim myComp As CycloidalSet = CType(.Components.Item(1), CycloidalSet)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(CycloidalSet).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .strValue = (objprop.GetValue(myComp)).ToString()
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is Elliptical Then
                            Dim myComp As Elliptical = CType(.Components.Item(1), Elliptical)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(Elliptical).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .strValue = (objprop.GetValue(myComp)).ToString()
                                    Exit For
                                End If
                            Next
                        ElseIf TypeOf .Components.Item(1) Is Options Then
                            Dim myComp As Options = CType(.Components.Item(1), Options)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(Options).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .strValue = (objprop.GetValue(myComp)).ToString()
                                    Exit For
                                End If
                            Next

                        ElseIf TypeOf .Components.Item(1) Is PlanetarySetup Then
                            ' PlanetarySetup is accepted here as well as in the text box and radio
                            ' button branches, but not in the combo box branch.
                            Dim myComp As PlanetarySetup = CType(.Components.Item(1), PlanetarySetup)
                            For Each objprop As System.Reflection.PropertyInfo In GetType(PlanetarySetup).GetProperties()
                                If objprop.Name = .PropertyName Then
                                    .strValue = (objprop.GetValue(myComp)).ToString()
                                    Exit For
                                End If
                            Next

                        End If
                    End If '.Components.Count>0
                End With
            ElseIf TypeOf myKey Is ChartKC Then
                'FIXED: Enchancement Request 12329:DIN 50% Chart needs to Autoscale when values exceed Range
                With (CType(myKey, ChartKC))
                    ' The chart needs two components in a fixed order, an external spline at
                    ' Item(1) and an internal spline at Item(2); CType throws InvalidCastException
                    ' if either holds another type.
                    Dim udtESP As SplineExternal = CType(.Components.Item(1), SplineExternal)
                    Dim udtISP As SplineInternal = CType(.Components.Item(2), SplineInternal)
                    ' these values should be passed in
                    Dim iee As Integer
                    ' Values whose names start with i, including iee declared above, are read from
                    ' the internal spline and plotted as the h values; those starting with s are
                    ' read from the external spline and plotted as the s values.
                    Dim ieie As Integer
                    Dim iei As Integer
                    Dim see As Integer
                    Dim seie As Integer
                    Dim sei As Integer
                    ' Starts at 1 so the plot is unscaled unless a branch finds a value past the
                    ' ±100 frame; the plot is then shrunk so the larger outer value lands exactly
                    ' on the frame.
                    Dim dblAdjustmentFactor As Double = 1
                    ' The Standard of the internal spline alone picks the layout; DIN 5480 and DIN
                    ' 5482 share one layout with three values per side.
                    If (udtISP.Standard = SplineInherit.InternationalStandard.DIN_5480) Or (udtISP.Standard = SplineInherit.InternationalStandard.DIN_5482) Then
                        ' Each value is multiplied by 1000 and converted with CType to Integer,
                        ' which rounds to the nearest whole number with halves going to the even
                        ' neighbour; for example -0.0427 × 1000 = -42.7 becomes -43.
                        sei = CType(udtESP.dblDinAsi * 1000, Integer)
                        seie = CType(udtESP.dblDinAseE * 1000, Integer)
                        see = CType((udtESP.dblDINAse * 1000), Integer)
                        iee = CType(udtISP.dblDINAee * 1000, Integer)
                        ieie = CType(udtISP.dblDINAeiE * 1000, Integer)
                        iei = CType(udtISP.dblDinAei * 1000, Integer)
                        ' Only iee and sei are tested, each against the frame on its own side.
                        ' Example: iee = 150 and sei = -60 give a factor of 100 / 150 ≈ 0.667, so
                        ' Y1h becomes 100, Y3s becomes -40 and the frame lines move to ±66.7.
                        If (iee > 100) Or (sei < -100) Then
                            ' The larger magnitude sets the factor: with iee = 40 and sei = -250
                            ' the factor is 100 / 250 = 0.4, putting Y3s at -100 and Y1h at 16.
                            If (Math.Abs(iee) > Math.Abs(sei)) Then
                                ' VB's / always yields a Double, so the factor keeps its fraction;
                                ' \ would have truncated it to a whole number.
                                dblAdjustmentFactor = 100 / Math.Abs(CDbl(iee))
                            Else
                                dblAdjustmentFactor = 100 / Math.Abs(CDbl(sei))
                            End If
                        End If

                        ' Every plotted value is multiplied by the same factor, so the ratios
                        ' between the limits and the frame lines are kept when the chart is
                        ' shrunk.
                        .Y1h = iee * dblAdjustmentFactor
                        .Y2h = ieie * dblAdjustmentFactor
                        .Y3h = iei * dblAdjustmentFactor
                        .Y1s = see * dblAdjustmentFactor
                        .Y2s = seie * dblAdjustmentFactor
                        .Y3s = sei * dblAdjustmentFactor
                        ' The frame lines are scaled with the data, so after shrinking they sit at
                        ' the reduced size instead of staying at ±100.
                        .Y100n = 100 * dblAdjustmentFactor
                        .Y100p = -100 * dblAdjustmentFactor
                        .Title = "HUB       SHAFT"

                        ' Each of the four layouts writes all eight shared legend labels on
                        ' Module1, so labels from a previously drawn standard do not remain on
                        ' screen.
                        Module1.lblHubFit.Text = "HUB"
                        Module1.lblAee.Text = "Tact"
                        Module1.lblAeiE.Text = "Teff"
                        Module1.lblAei.Text = "Ae"

                        Module1.lblShaftFit.Text = "SHAFT"
                        Module1.lblAse.Text = "As"
                        Module1.lblAseE.Text = "Teff"
                        Module1.lblAsi.Text = "Tact"
                    ElseIf (udtISP.Standard = SplineInherit.InternationalStandard.ANSI_Module_B92_2M_1980_R1989) Then
                        ' In this layout ieie is the internal total tolerance looked up by
                        ' intClass and used without the ×1000 step, while only the clearance sei
                        ' is multiplied by 1000; iei is fixed at 0.
                        ieie = CType(udtISP.dblTotalToleranceModule(udtISP.intClass), Integer)
                        iei = 0
                        ' The external tolerance is looked up by intClassANSI, a different member
                        ' from the intClass used on the internal side.
                        seie = CType(udtESP.dblTotalToleranceModule(udtESP.intClassANSI), Integer)
                        sei = CType(udtESP.dblMinEffectiveClearance * 1000, Integer)
                        ' Scaling here compares stacked sums, the hub sum iee + ieie against the
                        ' shaft sum seie + sei, and only a sum above 100 triggers it. Example:
                        ' sums of 120 and 80 give a factor of 100 / 120 ≈ 0.833.
                        If (iee + ieie > 100) Or (seie + sei > 100) Then
                            If Math.Abs(iee + ieie) > Math.Abs(seie + sei) Then
                                ' The Integer sum is divided with /, which yields a Double, so the
                                ' factor keeps its fraction.
                                dblAdjustmentFactor = 100 / Math.Abs(iee + ieie)
                            Else
                                dblAdjustmentFactor = 100 / Math.Abs(seie + sei)
                            End If
                        End If

                        ' Y2h and Y3h are set to 0 because this layout plots a single hub value.
                        .Y1h = ieie * dblAdjustmentFactor
                        .Y2h = 0
                        .Y3h = 0
                        ' these are normaly zero values,
                        ' but for this chart they are the clearances
                        .Y2s = -sei * dblAdjustmentFactor
                        ' The shaft side is drawn downward and stacked: Y2s is the clearance alone
                        ' and Y3s is clearance plus tolerance. Example: sei = 20, seie = 30 and a
                        ' factor of 1 give Y2s = -20 and Y3s = -50.
                        .Y3s = -(seie + sei) * dblAdjustmentFactor
                        .Y100n = 100 * dblAdjustmentFactor
                        .Y100p = -100 * dblAdjustmentFactor
                        .Title = "INTERNAL   EXTERNAL"

                        Module1.lblHubFit.Text = "INTERNAL"
                        Module1.lblAee.Text = "Cv"
                        Module1.lblAeiE.Text = "T+λ"
                        Module1.lblAei.Text = "n/a"

                        Module1.lblShaftFit.Text = "EXTERNAL"
                        Module1.lblAse.Text = "n/a"
                        Module1.lblAseE.Text = "T+λ"
                        Module1.lblAsi.Text = "Cv"

                    ElseIf (udtISP.Standard = SplineInherit.InternationalStandard.JIS_B_1603) Then
                        ' Same layout as the ANSI branch; only the class used for each lookup
                        ' differs: intClassJIS for the internal spline and Tolerance_Class_JIS,
                        ' passed through CShort, for the external one.
                        ieie = CType(udtISP.dblTotalToleranceModule(udtISP.intClassJIS), Integer)
                        iei = 0
                        seie = CType(udtESP.dblTotalToleranceModule(CShort(udtESP.Tolerance_Class_JIS)), Integer)
                        sei = CType(udtESP.dblMinEffectiveClearance * 1000, Integer)
                        ' Scaling follows the same sum rule as the ANSI branch, so the larger
                        ' stacked side lands on the frame.
                        If (iee + ieie > 100) Or (seie + sei > 100) Then
                            If Math.Abs(iee + ieie) > Math.Abs(seie + sei) Then
                                dblAdjustmentFactor = 100 / Math.Abs(iee + ieie)
                            Else
                                dblAdjustmentFactor = 100 / Math.Abs(seie + sei)
                            End If
                        End If

                        .Y1h = ieie * dblAdjustmentFactor
                        .Y2h = 0
                        .Y3h = 0
                        ' these are normaly zero values,
                        ' but for this chart they are the clearances
                        .Y2s = -sei * dblAdjustmentFactor
                        .Y3s = -(seie + sei) * dblAdjustmentFactor
                        .Y100n = 100 * dblAdjustmentFactor
                        .Y100p = -100 * dblAdjustmentFactor
                        .Title = "INTERNAL   EXTERNAL"

                        Module1.lblHubFit.Text = "INTERNAL"
                        Module1.lblAee.Text = "Cv"
                        Module1.lblAeiE.Text = "T+λ"
                        Module1.lblAei.Text = "n/a"

                        Module1.lblShaftFit.Text = "EXTERNAL"
                        Module1.lblAse.Text = "n/a"
                        Module1.lblAseE.Text = "T+λ"
                        Module1.lblAsi.Text = "Cv"

                    Else  ' no other numbers
                        ' Any other standard sets every plotted value and frame line to 0 and
                        ' marks all eight labels n/a, so no numbers from an earlier spline remain.
                        .Y1h = 0
                        .Y2h = 0
                        .Y3h = 0
                        .Y1s = 0
                        .Y2s = 0
                        .Y3s = 0
                        .Y100n = 0
                        .Y100p = 0
                        Module1.lblHubFit.Text = "n/a"
                        Module1.lblAee.Text = "n/a"
                        Module1.lblAeiE.Text = "n/a"
                        Module1.lblAei.Text = "n/a"
                        Module1.lblShaftFit.Text = "n/a"
                        Module1.lblAse.Text = "n/a"
                        Module1.lblAseE.Text = "n/a"
                        Module1.lblAsi.Text = "n/a"
                    End If

                End With
            ElseIf TypeOf myKey Is CheckBoxKC Then
                With CType(myKey, CheckBoxKC)
                    ' Check boxes are refreshed only for Options, Spur, AssyPosition and
                    ' WormGearSet components; other types leave them unchanged.
                    If TypeOf .Components.Item(1) Is Options Then
                        Dim myComp As Options = CType(.Components.Item(1), Options)
                        For Each objprop As System.Reflection.PropertyInfo In GetType(Options).GetProperties()
                            If objprop.Name = .PropertyName Then
                                ' CBool on the reflected value follows the usual VB rules, so a
                                ' numeric 0 gives False and 1 gives True.
                                .Checked = CBool(objprop.GetValue(myComp))
                                Exit For
                            End If
                        Next
                    ElseIf TypeOf .Components.Item(1) Is Spur Then
                        Dim myComp As Spur = CType(.Components.Item(1), Spur)
                        ' This loop has no Exit For, so every Spur property is visited and the
                        ' blnSplineAsBore branch below runs for each Spur-bound check box.
                        For Each objprop As System.Reflection.PropertyInfo In GetType(Spur).GetProperties()
                            ' Both the property and the control must name Manufacturing_Method;
                            ' the box then shows whether the method equals Full_Fillet_Radius, not
                            ' the value of a Boolean property.
                            If (objprop.Name = "Manufacturing_Method") And (.PropertyName = "Manufacturing_Method") Then
                                ' The Object returned by GetValue is compared with the enum value
                                ' through late binding, which requires Option Strict Off.
                                If objprop.GetValue(myComp) = Spur.ManufacturingMethod.Full_Fillet_Radius Then
                                    .Checked = True
                                    ' The compensation box on Module1 is enabled only when the
                                    ' full fillet method is chosen, so the two controls stay in
                                    ' step each time values are reset.
                                    Module1.chkFullFilletRadiusCompensate.Enabled = True
                                Else
                                    .Checked = False
                                    Module1.chkFullFilletRadiusCompensate.Enabled = False
                                End If
                            ElseIf (objprop.Name = "Full_Fillet_Radius_Compensate") And (.PropertyName = "Full_Fillet_Radius_Compensate") Then
                                .Checked = CBool(objprop.GetValue(myComp))
                            ElseIf objprop.Name = "blnSplineAsBore" Then
                                If myComp.IsPinion = True Then
                                    Module1.chkInternalSplineBorePinion.Checked = CBool(objprop.GetValue(myComp))
                                Else
                                    Module1.chkInternalSplineBoreGear.Checked = CBool(objprop.GetValue(myComp))
                                End If
                            ElseIf objprop.Name = "Center_Distance_Locked" Then
                                ' reserved for later
                            ElseIf objprop.Name = "blnSplineAsBore" Then
                                ' handled with IsPinion
                            ElseIf objprop.Name = .PropertyName Then
                                ' Reached only for names not caught above, so a check box bound to
                                ' Center_Distance_Locked is not changed by this branch; the loop
                                ' keeps going after a match.
                                .Checked = CBool(objprop.GetValue(myComp))
                            End If
                        Next
                    ElseIf TypeOf .Components.Item(1) Is AssyPosition Then
                        Dim myComp As AssyPosition = CType(.Components.Item(1), AssyPosition)
                        For Each objprop As System.Reflection.PropertyInfo In GetType(AssyPosition).GetProperties()
                            ' Mate_Type shows as checked only when it equals
                            ' MateType.Joined_Part_Side_1; every other mate type clears the box.
                            If (objprop.Name = "Mate_Type") And (.PropertyName = "Mate_Type") Then
                                If (objprop.GetValue(myComp) = MateType.Joined_Part_Side_1) Then
                                    .Checked = True
                                Else
                                    .Checked = False
                                End If
                                Exit For
                            ElseIf (objprop.Name = "Center_Distance_Locked") And (.PropertyName = "Center_Distance_Locked") Then
                                ' The value comes from DefaultGTX.objAPSpurGear2 rather than from
                                ' the component at Item(1), so that object must exist when this
                                ' runs.
                                .Checked = DefaultGTX.objAPSpurGear2.Center_Distance_Locked
                                Exit For
                            ElseIf objprop.Name = .PropertyName Then
                                .Checked = CBool(objprop.GetValue(myComp))
                                Exit For
                            End If
                        Next
                    ElseIf TypeOf .Components.Item(1) Is WormGearSet Then
                        Dim myComp As WormGearSet = CType(.Components.Item(1), WormGearSet)
                        For Each objprop As System.Reflection.PropertyInfo In GetType(WormGearSet).GetProperties()
                            ' The control's PropertyName differs from the property name here, so
                            ' the two strings are matched as a pair; any other WormGearSet check
                            ' box is left unchanged, and the loop visits every property since it
                            ' has no Exit For.
                            If (objprop.Name = "Allow_non_interger_number_of_teeth") And (.PropertyName = "WGSAllowNonIntegerTeeth") Then
                                .Checked = CBool(objprop.GetValue(myComp))
                            End If
                        Next
                    End If
                End With
            End If
        Next
    End Sub

End Class
