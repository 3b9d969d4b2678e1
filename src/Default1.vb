' Shared globals, unit constants and text helpers: it holds application-wide objects and flags,
' builds the options folder path, upgrades assembly reference paths inside saved files to the
' newest year, and parses numbers typed by the user. Each parser returns a Double and a
' reformatted string through ByRef parameters, and accepts either a comma or a point as the
' decimal mark. ExtractLinearValue also evaluates one-operator expressions by splitting them and
' recursing through SimpleMathAdd, and converts m, cm, mm, in and ft to the requested length unit.
' ConvertFile reads a file, passes its text through ConvertCI and rewrites the file only when
' ConvertCI returns True. ComponentActive and CadCase read state held in objects of other modules.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Math


''' <summary>
''' Module members are shared and visible across the project without qualification; the New
''' initialisers below run once, when the module is first used.
''' </summary>
Module Default1

    Public Const strGearTrax As String = "GearTrax"
    Public Const strGearT As String = "GearTrax"
    ''' <summary>
    ''' Declared without a type, so it is Object and every member call on it is resolved by late
    ''' binding at run time.
    ''' </summary>
    Public objCadAssy

    Public blnCAD_Functions_Disabled As Boolean = False

    Public objRegistration As New Registration
    Public colGears As New Collection
    Public objAssemblyGearTeq As New AssemblyGTX
    Public objActiveComponent
    Public objActivePosition As AssyPosition

    ''' <summary>
    ''' Millimetres per inch; divide a millimetre value by it to get inches, as SwitchPartScale and
    ''' ExtractLinearValue do.
    ''' </summary>
    Public Const m254 As Double = 25.4
    ''' <summary>
    ''' Metres per inch, used for the m to in and ft conversions in ExtractLinearValue.
    ''' </summary>
    Public Const m0254 As Double = 0.0254
    ''' <summary>
    ''' Equals Math.PI / 180, the same value as Radian below; multiply an angle in degrees by either
    ''' to get radians.
    ''' </summary>
    Public Const Degree As Double = 0.017453292519943295
    ''' <summary>
    ''' Two pi, one full turn in radians.
    ''' </summary>
    Public Const PI2 As Double = 6.283185307179586
    Public Const intAlpha As Integer = 120

    Public blnMouseDownSmoothing As Boolean
    Public varRetString As String
    Public PenHidden As SystemPens

    ''' <summary>
    ''' Extensions carry the leading dot so they can be appended directly to a base file name.
    ''' </summary>
    Public strPartExtension As String = ".SLDPRT"
    Public strAssemblyExtension As String = ".SLDASM"

    Public AddingNewComponent As Boolean = False
    Public CreatingNewComponent As Boolean = False

    Public Function Path_Options() As String

        ' Builds My Documents, then a fixed product subfolder, then the major part of the
        ' application version, so for major version 5 the last segment is \5 and all releases of
        ' one major version share the folder.
        Dim strFolder As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\GearTrax"
        strFolder = strFolder & "\" & My.Application.Info.Version.Major.ToString

        ' Created on demand so callers can write option files without checking first;
        ' CreateDirectory also creates the product subfolder if that is missing.
        If Not IO.Directory.Exists(strFolder) Then
            IO.Directory.CreateDirectory(strFolder)
        End If

        Path_Options = strFolder

    End Function

    ''' <summary>
    ''' Older location rule, built from the per-machine common application data path rather than
    ''' from My Documents.
    ''' </summary>
    Public Function Path_Options_Old() As String

        ' CommonApplicationData folder is fixed per machine and typically
        ' under by default "C:\Documents and Settings\All Users\...."
        Dim strFolder As String = Application.CommonAppDataPath

        ' Rewrites one folder-name segment to its spelling without the trailing period before the
        ' path is cut below.
        strFolder = Replace(strFolder, "Oblavio, Inc.", "Oblavio, Inc")

        ' CommonAppDataPath ends in company, product and full version segments; the path is cut
        ' just before the first backslash followed by 20, and the major version is appended. If no
        ' such segment exists the path is used whole.
        If InStr(strFolder, "\20") <> 0 Then
            strFolder = Left(strFolder, InStr(strFolder, "\20") - 1)
            strFolder = strFolder & "\" & My.Application.Info.Version.Major.ToString
        End If

        If Not IO.Directory.Exists(strFolder) Then
            IO.Directory.CreateDirectory(strFolder)
        End If

        Path_Options_Old = strFolder

    End Function

    ''' <summary>
    ''' Shared options object; CadCase reads its Display_Annotations_in_Upper_Case flag on every
    ''' call.
    ''' </summary>
    Public objOptions As New Options
    ''' <summary>Degrees to radians (multiply by it).</summary>
    Public Const Radian As Double = Math.PI / 180

    ''' <summary>
    ''' Creating the form here means it is constructed when the module is first used, not when it is
    ''' first shown.
    ''' </summary>
    Public objEditComp As New frmCadEditModels
    ''' <summary>
    ''' Unit label strings for weight, spring rate, velocity and angle.
    ''' </summary>
    Public Weight_Units As String = "gram"
    Public Spring_Units As String = "gram/mm"
    Public Velocity_Units As String = "mm/sec"
    Public Angle_Units As String = "deg"

    ''' <summary>
    ''' Convert.ToChar takes 181 as a Unicode code point, while Chr below maps its argument through
    ''' the current ANSI code page, so um and _Micro are built by different rules and can differ on
    ''' some systems.
    ''' </summary>
    Public um As String = Convert.ToChar(181) + "m"

    Public vbWhite As Color = Color.White

    Public _Micro As String = Chr(181)
    Public _Diameter As String = Chr(248)
    ''' <summary>
    ''' Shared Spur instance created with a tag string, separate from the two spur gear objects that
    ''' RecalculateALL flags.
    ''' </summary>
    Public mySpurGB As New Spur("ForGearBeltInvolute")

    ''' <summary>
    ''' Only raises the Recalculate flags on each shared component object; no geometry is computed
    ''' here, and the flags are left for those objects to act on.
    ''' </summary>
    Public Sub RecalculateALL()
        '------------------------------------------
        'Call all calculations
        '------------------------------------------
        objBevel01.Recalculate = True
        objBevel02.Recalculate = True
        objGearBelt01.Recalculate = True
        objSplineEXT.Recalculate = True
        objSplineINT.Recalculate = True
        objSpurGear1.Recalculate = True
        objSpurGear2.Recalculate = True
        ' The spur pair has a second flag, RecalculateMTT, which is raised alongside the main one.
        objSpurGear2.RecalculateMTT = True
        objSpurGear1.RecalculateMTT = True
        objWormHelical.Recalculate = True
        objCycloidalSet.Recalculate = True

    End Sub

    ''' <summary>
    ''' Returns True when the text needs rewriting and always hands the possibly edited text back
    ''' through strOUT; strIN is ByVal, so the caller's own string is untouched.
    ''' </summary>
    Public Function ConvertCI(ByVal strIN As String, ByRef strOUT As String) As Boolean
        '-------------------------------------------------------------------------------
        ' Convert from year to year
        '-------------------------------------------------------------------------------
        ConvertCI = False

        ' The null sort-version marker sets the result to True without editing the text, so
        ' ConvertFile rewrites such a file with the same content.
        If InStr(strIN, "<m_SortVersion xsi:null=" & Chr(34) & "1" & Chr(34) & "/>") <> 0 Then
            ConvertCI = True
        End If

        ' Each step replaces one reference prefix, and the steps run in year order on the already
        ' edited text, so an unversioned reference cascades: it becomes -2019%, the 2019 step
        ' turns that into -2020%, and so on up to -2024%. A block for a new year must go after the
        ' last one for the cascade to reach it.
        If InStr(strIN, "/nsassem/GearTrax/GearTrax%") <> 0 Then
            strIN = strIN.Replace("/nsassem/GearTrax/GearTrax%", "/nsassem/GearTrax/GearTrax-2019%")
            ConvertCI = True
        End If


        ' The two variant prefixes of a year are folded into the main prefix of that year before
        ' the year's upgrade step, so they are carried forward too.
        If InStr(strIN, "/nsassem/GearTraxSE/GearTraxSE-2019%") <> 0 Then
            strIN = strIN.Replace("/nsassem/GearTraxSE/GearTraxSE-2019%", "/nsassem/GearTrax/GearTrax-2019%")
            ConvertCI = True
        End If
        If InStr(strIN, "/nsassem/GearTraxAI/GearTraxAI-2019%") <> 0 Then
            strIN = strIN.Replace("/nsassem/GearTraxAI/GearTraxAI-2019%", "/nsassem/GearTrax/GearTrax-2019%")
            ConvertCI = True
        End If
        '2020

        If InStr(strIN, "/nsassem/GearTrax/GearTrax-2019%") <> 0 Then
            ' Upgrades the main 2019 prefix, including the references that were just folded in
            ' above.
            strIN = strIN.Replace("/nsassem/GearTrax/GearTrax-2019%", "/nsassem/GearTrax/GearTrax-2020%")
            ConvertCI = True
        End If


        If InStr(strIN, "/nsassem/GearTraxSE/GearTraxSE-2020%") <> 0 Then
            strIN = strIN.Replace("/nsassem/GearTraxSE/GearTraxSE-2020%", "/nsassem/GearTrax/GearTrax-2020%")
            ConvertCI = True
        End If
        If InStr(strIN, "/nsassem/GearTraxAI/GearTraxAI-2020%") <> 0 Then
            strIN = strIN.Replace("/nsassem/GearTraxAI/GearTraxAI-2020%", "/nsassem/GearTrax/GearTrax-2020%")
            ConvertCI = True
        End If

        '2021

        If InStr(strIN, "/nsassem/GearTrax/GearTrax-2020%") <> 0 Then
            strIN = strIN.Replace("/nsassem/GearTrax/GearTrax-2020%", "/nsassem/GearTrax/GearTrax-2021%")
            ConvertCI = True
        End If


        If InStr(strIN, "/nsassem/GearTraxSE/GearTraxSE-2021%") <> 0 Then
            strIN = strIN.Replace("/nsassem/GearTraxSE/GearTraxSE-2021%", "/nsassem/GearTrax/GearTrax-2021%")
            ConvertCI = True
        End If
        If InStr(strIN, "/nsassem/GearTraxAI/GearTraxAI-2021%") <> 0 Then
            strIN = strIN.Replace("/nsassem/GearTraxAI/GearTraxAI-2021%", "/nsassem/GearTrax/GearTrax-2021%")
            ConvertCI = True
        End If

        '2022

        If InStr(strIN, "/nsassem/GearTrax/GearTrax-2021%") <> 0 Then
            strIN = strIN.Replace("/nsassem/GearTrax/GearTrax-2021%", "/nsassem/GearTrax/GearTrax-2022%")
            ConvertCI = True
        End If


        If InStr(strIN, "/nsassem/GearTraxSE/GearTraxSE-2022%") <> 0 Then
            strIN = strIN.Replace("/nsassem/GearTraxSE/GearTraxSE-2022%", "/nsassem/GearTrax/GearTrax-2022%")
            ConvertCI = True
        End If
        If InStr(strIN, "/nsassem/GearTraxAI/GearTraxAI-2022%") <> 0 Then
            strIN = strIN.Replace("/nsassem/GearTraxAI/GearTraxAI-2022%", "/nsassem/GearTrax/GearTrax-2022%")
            ConvertCI = True
        End If

        '2023

        If InStr(strIN, "/nsassem/GearTrax/GearTrax-2022%") <> 0 Then
            strIN = strIN.Replace("/nsassem/GearTrax/GearTrax-2022%", "/nsassem/GearTrax/GearTrax-2023%")
            ConvertCI = True
        End If


        If InStr(strIN, "/nsassem/GearTraxSE/GearTraxSE-2023%") <> 0 Then
            strIN = strIN.Replace("/nsassem/GearTraxSE/GearTraxSE-2023%", "/nsassem/GearTrax/GearTrax-2023%")
            ConvertCI = True
        End If
        If InStr(strIN, "/nsassem/GearTraxAI/GearTraxAI-2023%") <> 0 Then
            strIN = strIN.Replace("/nsassem/GearTraxAI/GearTraxAI-2023%", "/nsassem/GearTrax/GearTrax-2023%")
            ConvertCI = True
        End If

        '2024

        If InStr(strIN, "/nsassem/GearTrax/GearTrax-2023%") <> 0 Then
            strIN = strIN.Replace("/nsassem/GearTrax/GearTrax-2023%", "/nsassem/GearTrax/GearTrax-2024%")
            ConvertCI = True
        End If

        ' The 2024 group upgrades nothing further; it only folds the variant prefixes into the
        ' main 2024 prefix, where every matched reference ends.
        If InStr(strIN, "/nsassem/GearTraxSE/GearTraxSE-2024%") <> 0 Then
            strIN = strIN.Replace("/nsassem/GearTraxSE/GearTraxSE-2024%", "/nsassem/GearTrax/GearTrax-2024%")
            ConvertCI = True
        End If
        If InStr(strIN, "/nsassem/GearTraxAI/GearTraxAI-2024%") <> 0 Then
            strIN = strIN.Replace("/nsassem/GearTraxAI/GearTraxAI-2024%", "/nsassem/GearTrax/GearTrax-2024%")
            ConvertCI = True
        End If


        strOUT = strIN
    End Function

    ''' <summary>
    ''' Rewrites a file in place only when ConvertCI returns True; a file that cannot be opened is
    ''' skipped silently.
    ''' </summary>
    Public Sub ConvertFile(ByVal myFile As String)
        '---------------------------------------------------------------------------
        ' Converts the file references to the current year
        '---------------------------------------------------------------------------
        Dim strText As String
        Dim strTextNew As String
        Dim s As System.IO.StreamReader
        Dim t As System.IO.StreamWriter

        Try
            s = My.Computer.FileSystem.OpenTextFileReader(myFile)
        Catch ex As Exception
            If Not s Is Nothing Then
                s.Close()
            End If
            Exit Sub
        End Try

        ' The whole file is read into memory, and the reader is closed before the writer opens the
        ' same path, so the file is not held open twice.
        strText = s.ReadToEnd
        strTextNew = ""
        s.Close()

        If ConvertCI(strText, strTextNew) Then
            ' Append is False, so the file is truncated and replaced by the converted text.
            t = My.Computer.FileSystem.OpenTextFileWriter(myFile, False)
            t.Write(strTextNew)
            t.Close()
        End If

    End Sub

    ''' <summary>
    ''' Overwrites five geometry coefficients of objSpur with the values stored for standard number
    ''' Index.
    ''' </summary>
    Public Sub AssignCoefficients(objSpur As Spur, Index As Int16)
        '----------------------------------------------------------------------
        'Get Coefficients
        '----------------------------------------------------------------------
        Dim objGearStandard As New CompanyStandard


        ' intIndex must be set before ReadCoefficients, which reads the values for that index.
        objGearStandard.intIndex = Index
        objGearStandard.ReadCoefficients()

        objSpur.dblAddendumCoef = objGearStandard.dblAddendumCoefficient
        objSpur.dblClearanceCoef = objGearStandard.dblClearanceCoefficient
        objSpur.dblClearanceAdditional = objGearStandard.dblClearanceAdditional
        objSpur.dblFilletCoef = objGearStandard.dblFilletCoefficient
        objSpur.dblPressureAngle = objGearStandard.dblPressureAngle


    End Sub


    ''' <summary>
    ''' Plain number parser: on success it sets ExtractedValue and rewrites StringInOut with exactly
    ''' Places decimals; on failure it sets Pass to False and leaves ExtractedValue unchanged.
    ''' </summary>
    Public Sub ExtractSimpleValue(ByRef StringInOut As String, _
                                   ByRef ExtractedValue As Double, _
                                     ByVal Places As Int16, _
                                       ByRef Pass As Boolean)
        '--------------------------------------------------------------------------
        'Input is strings such as 05.80 (or 05,80) or 00005.80
        'Without length units. 05.8 or 05,8 is returned.
        '--------------------------------------------------------------------------
        Dim i As Integer
        Dim strFormat As String
        Dim culture As System.Globalization.CultureInfo
        Dim sysDecimal As String
        '-----------------------------
        culture = System.Globalization.CultureInfo.CurrentCulture
        sysDecimal = culture.NumberFormat.NumberDecimalSeparator
        '-----------------------------
        strFormat = "###0."
        ' Format mask: Places = 2 gives ###0.00, so 5.8 prints as 5.80, and 0.5 prints as 0.50
        ' because of the 0 before the point.
        For i = 1 To Places
            strFormat = strFormat & "0"
        Next i
        '-----------------------------
        If Left(StringInOut, 2) = "-," Then
            ' A leading -, or -. gets a zero inserted, so -,5 becomes -0,5, a form that IsNumeric
            ' accepts.
            StringInOut = "-0," & Right(StringInOut, Len(StringInOut) - 2)
        End If

        If Left(StringInOut, 2) = "-." Then
            StringInOut = "-0." & Right(StringInOut, Len(StringInOut) - 2)
        End If

        ' IsNumeric follows the current culture, but Val only knows the point, so every comma
        ' becomes a point before Val. Example: 05,80 with Places 2 becomes 05.80, Val gives 5.8,
        ' and Format returns 5.80 using the culture's decimal mark.
        If IsNumeric(StringInOut) Then
            For i = 1 To Len(StringInOut)
                If Mid(StringInOut, i, 1) = "," Then Mid(StringInOut, i, 1) = "."
            Next i
            ExtractedValue = Val(StringInOut)
            StringInOut = Format(ExtractedValue, strFormat)
            Pass = True
        Else
            Pass = False
        End If
    End Sub
    ''' <summary>
    ''' Same contract as ExtractSimpleValue but for angles, and on success the string ends in deg.
    ''' StringInOut is lower-cased and given the deg suffix even when parsing fails, and Pass is
    ''' assigned only on success, so on bad input it keeps the value the caller passed in.
    ''' </summary>
    Public Sub ExtractDegreeValue(ByRef StringInOut As String, ByRef ExtractedValue As Double, ByVal Places As Int16, ByRef Pass As Boolean)
        '----------------------------------------------------------------------------
        ' Extract function to read degree values.
        ' 2 way conversion applied for the sake of compatibility between 
        ' different international setups
        '----------------------------------------------------------------------------
        Dim i As Integer
        Dim strFormat As String 'Format, with specified number of decimal places
        Dim Numb As String      'Extracted string

        Dim errCondition As Boolean = False
        '---------------------------------------------------
        strFormat = "###0."
        For i = 1 To Places : strFormat = strFormat & "0" : Next i
        '-----------------------------------------------------------------------
        StringInOut = LCase(StringInOut)
        ' Suffix normalisation after lower-casing: 30 becomes 30deg, 30d and 30de become 30deg,
        ' and 45DEG becomes 45deg. Each If sees the result of the one before, so the three checks
        ' must stay in this order, or 30d would become 30ddeg.
        If Right(StringInOut, 1) = "d" Then StringInOut = StringInOut & "eg"
        If Right(StringInOut, 2) = "de" Then StringInOut = StringInOut & "g"
        If Right(StringInOut, 3) <> "deg" Then StringInOut = StringInOut & "deg"
        ' Consider negative values
        If Left(StringInOut, 2) = "-," Then
            StringInOut = "-0," & Right(StringInOut, Len(StringInOut) - 2)
        End If
        '-----------------------------------------------------------------------
        'Error proofing and conversion.
        '-----------------------------------------------------------------------
        If Len(StringInOut) > 3 Then
            ' A bare deg has no number and is rejected by the length test; otherwise the text
            ' before deg must pass the culture-aware IsNumeric.
            If Right(StringInOut, 3) = "deg" Then
                If IsNumeric(Left(StringInOut, Len(StringInOut) - 3)) Then
                    errCondition = False
                    ' Probe of the decimal convention: ciVal turns the comma into a point, so
                    ' ciVal of 1000,00 gives 1000. An error here jumps to L0, which sets
                    ' errCondition and resumes, and that selects the branch that turns commas into
                    ' points.
                    On Error GoTo L0
                    Numb = ciVal("1000,00")
                    On Error GoTo 0
                    If errCondition Then
                        For i = 1 To Len(StringInOut)
                            If Mid(StringInOut, i, 1) = "," Then Mid(StringInOut, i, 1) = "."
                        Next i
                    Else
                        ' When the culture's decimal mark, read by DecimalSeparator, is not a
                        ' point, points are turned into commas; with a point mark the string is
                        ' left as typed.
                        If ciVal("1000,00") = 1000 Then
                            If DecimalSeparator() = "." Then
                            Else
                                For i = 1 To Len(StringInOut)
                                    If Mid(StringInOut, i, 1) = "." Then Mid(StringInOut, i, 1) = ","
                                Next i
                            End If
                        Else
                            For i = 1 To Len(StringInOut)
                                If Mid(StringInOut, i, 1) = "," Then Mid(StringInOut, i, 1) = "."
                            Next i
                        End If
                    End If

                    ' ciVal turns the first comma back into a point before Val, so the value comes
                    ' out the same whichever mark was chosen above. Example: 12,5deg with Places 1
                    ' gives 12.5 and the string 12.5deg, shown with the culture's mark.
                    ExtractedValue = ciVal(Left(StringInOut, Len(StringInOut) - 3))
                    StringInOut = Format(ExtractedValue, strFormat) & "deg"
                    Pass = True
                End If
            End If
        End If
        '-----------------------------------------------------------------------
        Exit Sub
' Error trap for the probe only; Resume Next continues at the statement after the one that failed.
L0:
        errCondition = True
        Resume Next
    End Sub

    ''' <summary>
    ''' Evaluates one binary operation: it splits StringInOut at the last occurrence of the
    ''' operator, parses each side through ExtractLinearValue, which may split again, then combines
    ''' the two values and formats the result with Length_Units.
    ''' </summary>
    Public Sub SimpleMathAdd(ByRef StringInOut As String, _
                                   ByRef ExtractedValue As Double, _
                                     ByVal Places As Int16, _
                                       ByVal Length_Units As String, _
                                         ByRef Pass As Boolean, _
                                           ByVal MT As MathType)
        Dim A, B As String
        Dim Avalue, Bvalue As Double
        Dim mPos As Short

        Select Case MT
            ' InStrRev takes the last operator, so the left side holds any earlier ones and is
            ' evaluated first: 1+2+3 splits into 1+2 and 3, and 6-2-1 splits into 6-2 and 1,
            ' giving 3, not 5.
            Case MathType.Plus : mPos = InStrRev(StringInOut, "+")
            Case MathType.Minus : mPos = InStrRev(StringInOut, "-")
            Case MathType.Multiply : mPos = InStrRev(StringInOut, "*")
            Case MathType.Divide : mPos = InStrRev(StringInOut, "/")
        End Select

        ' No operator was found, so Pass is False and both outputs are left unchanged.
        If mPos = 0 Then
            Pass = False
            Exit Sub
        End If
        ' Each side keeps its own unit suffix and is converted to Length_Units separately, so
        ' 1in+25.4mm with Length_Units mm gives 25.4 + 25.4 = 50.8.
        A = Left(StringInOut, mPos - 1)
        B = Right(StringInOut, StringInOut.Length - mPos)
        ExtractLinearValue(A, Avalue, Places, Length_Units, Pass)
        ' The right side is parsed only when the left one passed, so Pass reports a failure on
        ' either side.
        If Pass = True Then ExtractLinearValue(B, Bvalue, Places, Length_Units, Pass)

        If Pass = True Then
            Select Case MT
                Case MathType.Plus : ExtractedValue = Avalue + Bvalue
                Case MathType.Minus : ExtractedValue = Avalue - Bvalue
                Case MathType.Multiply : ExtractedValue = Avalue * Bvalue
                ' A zero right side gives Double infinity or NaN rather than an exception, and
                ' that value is formatted as it is.
                Case MathType.Divide : ExtractedValue = Avalue / Bvalue
            End Select
            Dim strFormat = "###0."
            For i As Int16 = 1 To Places : strFormat = strFormat & "0" : Next i
            ' The unit suffix is appended to the mask, so 7 with Places 2 and Length_Units mm
            ' prints as 7.00mm.
            StringInOut = Format(ExtractedValue, strFormat & Length_Units)
        End If
    End Sub

    ''' <summary>
    ''' Formats the Double 0.5 with the current culture and takes its second character, so the
    ''' result is the culture's decimal mark: . for 0.5 and , for 0,5.
    ''' </summary>
    Public Function DecimalSeparator() As String
        '------------------------------------------------------------
        ' Returns the local default decimal separator
        '------------------------------------------------------------
        DecimalSeparator = Mid(0.5, 2, 1)

    End Function

    ''' <summary>
    ''' Main length parser: it first looks for an operator and hands the string to SimpleMathAdd;
    ''' otherwise it normalises the decimal mark, reads an optional m, cm, mm, in or ft suffix and
    ''' converts to Length_Units. A Nothing input returns at once with Pass and ExtractedValue
    ''' untouched.
    ''' </summary>
    Public Sub ExtractLinearValue(ByRef StringInOut As String, ByRef ExtractedValue As Double, ByVal Places As Int16, ByVal Length_Units As String, ByRef Pass As Boolean)
        '----------------------------------------------------------------------
        'Input is values such as 05.80 (or 05,80) or 00005.80mm  or 05.8 in
        'with Length_Units = mm in or lbm etc.
        'Length_Units is also returned as part of StringInOut
        '----------------------------------------------------------------------
        Dim i As Integer
        Dim strFormat As String 'Format, with specified number of decimal places
        Dim Numb As String      'Extracted string
        Dim errCondition As Boolean


        If StringInOut Is Nothing Then Exit Sub
        '------------------------------------------------------------------------------------
        'Add
        If InStr(StringInOut, "+") > 1 And InStr(StringInOut, "+") < StringInOut.Length Then
            ' An operator counts only after the first character and before the last, so a leading
            ' sign such as -5 is not an operation. Plus is tested first, then minus, multiply and
            ' divide, so 2*3+1 splits at + and the product is evaluated inside the left side.
            SimpleMathAdd(StringInOut, ExtractedValue, Places, Length_Units, Pass, MathType.Plus)
        Else
            '------------------------------------------------------------------------------------
            'Subtract
            If InStrRev(StringInOut, "-") > 1 And InStrRev(StringInOut, "-") < StringInOut.Length Then
                ' Minus is located with InStrRev because a minus in the first position is a sign:
                ' in -6-2 the last minus is third, so the split is -6 and 2, giving -8.
                SimpleMathAdd(StringInOut, ExtractedValue, Places, Length_Units, Pass, MathType.Minus)
            Else
                '------------------------------------------------------------------------------------
                'Multiply
                If InStr(StringInOut, "*") > 1 And InStr(StringInOut, "*") < StringInOut.Length Then
                    SimpleMathAdd(StringInOut, ExtractedValue, Places, Length_Units, Pass, MathType.Multiply)
                Else
                    '------------------------------------------------------------------------------------
                    'Divide
                    If InStr(StringInOut, "/") > 1 And InStr(StringInOut, "/") < StringInOut.Length Then
                        SimpleMathAdd(StringInOut, ExtractedValue, Places, Length_Units, Pass, MathType.Divide)
                    Else
                        '------------------------------------------------------------------------------------
                        'Continue
                        '------------------------------------------------------------------------------------
                        strFormat = "###0."
                        For i = 1 To Places
                            strFormat = strFormat & "0"
                        Next i
                        '-----------------------------
                        StringInOut = LCase(StringInOut)
                        ' Lower-casing lets MM, CM, IN and FT match the suffix cases below; a
                        ' leading -, is given a zero so the number keeps its sign.
                        If Left(StringInOut, 2) = "-," Then
                            StringInOut = "-0," & Right(StringInOut, Len(StringInOut) - 2)
                        End If

                        On Error GoTo L31
                        ' Val stops at the first comma, so Val of 1000,00 is 1000 whatever the
                        ' culture.
                        Numb = Val("1000,00") '  Check for local setting on the PC, . or ,
                        On Error GoTo 0

                        If errCondition Then
                            For i = 1 To Len(StringInOut)
                                If Mid(StringInOut, i, 1) = "," Then Mid(StringInOut, i, 1) = "."
                            Next i

                        Else

                            ' With a comma culture every point becomes a comma, so the text
                            ' matches the culture that IsNumeric uses below; with a point culture
                            ' the text is left as typed.
                            If Val("1000,00") = 1000 Then
                                If DecimalSeparator() = "." Then
                                Else
                                    For i = 1 To Len(StringInOut)
                                        If Mid(StringInOut, i, 1) = "." Then Mid(StringInOut, i, 1) = ","
                                    Next i
                                End If
                            Else
                                For i = 1 To Len(StringInOut)
                                    If Mid(StringInOut, i, 1) = "," Then Mid(StringInOut, i, 1) = "."
                                Next i
                            End If

                        End If

                        ' A bare leading comma gets a zero, so ,5 becomes 0,5.
                        If Left(StringInOut, 1) = "," Then StringInOut = "0" & StringInOut

                        ' -, is checked again here because a point may just have become a comma in
                        ' the swap above: -,5 becomes -0,5.
                        If Left(StringInOut, 2) = "-," Then
                            StringInOut = "-0" & Right(StringInOut, StringInOut.Length - 1)
                        End If


                        '---------------------------------------------------------------------------------------
                        'Recognize words cm and mm when only m is given
                        '---------------------------------------------------------------------------------------
                        If Right(StringInOut, 1) = "m" Then
                            ' A lone m suffix gets a trailing space so that every unit is two
                            ' characters: 0.5m becomes 0.5m followed by a space, which the m case
                            ' below matches. mm and cm are left as they are.
                            If Right(StringInOut, 2) <> "mm" Then
                                If Right(StringInOut, 2) <> "cm" Then
                                    StringInOut = StringInOut & " "
                                End If
                            End If
                        End If
                        '---------------------------------------------------------------------------------------
                        Pass = True

                        ' Pass starts True and is cleared only on the failure paths below. A plain
                        ' number with no unit is taken as already in Length_Units: commas become
                        ' points for Val, and the result is formatted with the unit suffix.
                        If IsNumeric(StringInOut) Then
                            For i = 1 To Len(StringInOut)
                                If Mid(StringInOut, i, 1) = "," Then Mid(StringInOut, i, 1) = "."
                            Next i
                            ExtractedValue = Val(StringInOut)
                            StringInOut = Format(ExtractedValue, strFormat & Length_Units)
                        Else
                            ' At least one character of number is needed before a two-character
                            ' unit.
                            If Len(StringInOut) > 2 Then
                                If Left(StringInOut, 1) = "," Then StringInOut = "0" & StringInOut
                                ' The value is read with ciVal, which cuts at the first space and
                                ' turns a comma into a point before Val; Val stops at the unit
                                ' letters, so the text 0.5m with its added space gives 0.5.
                                If IsNumeric(Left(StringInOut, StringInOut.Length - 2)) Then
                                    '-------------------------------------------------------------------------------------------
                                    'Assign default value to m, cm, mm
                                    '-------------------------------------------------------------------------------------------
                                    Select Case Right(StringInOut, 2)
                                        ' The outer case is the unit that was typed and the inner
                                        ' case is the unit requested. If Length_Units matches none
                                        ' of the inner cases, ExtractedValue keeps the value
                                        ' assigned in the outer case.
                                        Case "mm" : ExtractedValue = Left(StringInOut, Len(StringInOut) - 2)
                                            Select Case Length_Units
                                                Case "mm" : ExtractedValue = ciVal(StringInOut)
                                                Case "cm" : ExtractedValue = ciVal(StringInOut) / 10
                                                Case "m " : ExtractedValue = ciVal(StringInOut) / 1000
                                                ' Inches from millimetres: 50.8mm / 25.4 = 2in.
                                                Case "in" : ExtractedValue = ciVal(StringInOut) / m254
                                                Case "ft" : ExtractedValue = ciVal(StringInOut) / (m254 * 12)
                                            End Select
                                        Case "cm" : ExtractedValue = Left(StringInOut, Len(StringInOut) - 2)
                                            Select Case Length_Units
                                                Case "mm" : ExtractedValue = ciVal(StringInOut) * 10
                                                Case "cm" : ExtractedValue = ciVal(StringInOut)
                                                Case "m " : ExtractedValue = ciVal(StringInOut) / 100
                                                Case "in" : ExtractedValue = ciVal(StringInOut) / 2.54
                                                ' 30.48 is centimetres per foot, 2.54 * 12.
                                                Case "ft" : ExtractedValue = ciVal(StringInOut) / 30.48
                                            End Select
                                        ' Example: 0.5m with Length_Units mm reaches this case and
                                        ' gives 0.5 * 1000 = 500, printed as 500.00mm for Places
                                        ' 2.
                                        Case "m " : ExtractedValue = Left(StringInOut, Len(StringInOut) - 2)
                                            Select Case Length_Units
                                                Case "mm" : ExtractedValue = ciVal(StringInOut) * 1000
                                                Case "cm" : ExtractedValue = ciVal(StringInOut) * 100
                                                Case "m " : ExtractedValue = ciVal(StringInOut)
                                                ' Metres to inches and feet go through 0.0254 m per
                                                ' inch, so 1m gives about 39.37in.
                                                Case "in" : ExtractedValue = ciVal(StringInOut) / m0254
                                                Case "ft" : ExtractedValue = ciVal(StringInOut) / (m0254 * 12)
                                            End Select
                                        Case "in" : ExtractedValue = ciVal(StringInOut)
                                            Select Case Length_Units
                                                Case "mm" : ExtractedValue = ciVal(StringInOut) * m254
                                                Case "cm" : ExtractedValue = ciVal(StringInOut) * 2.54
                                                Case "m " : ExtractedValue = ciVal(StringInOut) * m0254
                                                Case "in" : ExtractedValue = ciVal(StringInOut) / 1
                                                Case "ft" : ExtractedValue = ciVal(StringInOut) / 12
                                            End Select
                                        Case "ft" : ExtractedValue = ciVal(StringInOut)
                                            Select Case Length_Units
                                                Case "mm" : ExtractedValue = ciVal(StringInOut) * (m254 * 12)
                                                Case "cm" : ExtractedValue = ciVal(StringInOut) * 30.48
                                                Case "m " : ExtractedValue = ciVal(StringInOut) * (m0254 * 12)
                                                Case "in" : ExtractedValue = ciVal(StringInOut) * 12
                                                Case "ft" : ExtractedValue = ciVal(StringInOut)
                                            End Select
                                        ' Any other two-character ending whose prefix is numeric
                                        ' keeps only that numeric prefix, unconverted, and is
                                        ' still formatted with Length_Units.
                                        Case Else : ExtractedValue = Left(StringInOut, Len(StringInOut) - 2)
                                    End Select
                                    ' The string is rewritten in the requested unit, so whatever
                                    ' unit was typed, the field ends up showing Length_Units.
                                    StringInOut = Format(ExtractedValue, strFormat & Length_Units)
                                Else
                                    Pass = False
                                End If
                            Else
                                ' Text of one or two characters that is not a plain number fails.
                                Pass = False
                            End If
                        End If


                    End If
                End If
            End If
        End If
        Exit Sub
' Resume Next continues at the statement after the one that raised the error, here the statement
' after the Val probe.
L31:    Resume Next

    End Sub

    ''' <summary>
    ''' Culture-independent reader: it keeps the text up to the first space, turns the first comma
    ''' into a point and returns Val of the result. Example: 12,5 mm gives 12.5, and text that does
    ''' not start with a digit gives 0.
    ''' </summary>
    Public Function ciVal(strText) As Double
        '---------------------------------------------------------------------------
        Dim lngPos As Long
        Dim strNum As String

        strNum = strText
        lngPos = InStr(strNum, " ")
        If lngPos > 0 Then
            strNum = Left(strText, lngPos - 1)
        End If

        'if string contains digit-group separator and the local setup is like that of the USA...
        lngPos = InStr(strNum, ",")
        If lngPos > 0 Then
            Mid(strNum, lngPos, 1) = "."
            ciVal = Val(strNum)
        Else
            ciVal = Val(strNum)
        End If

    End Function

    ''' <summary>
    ''' Rescales stored lengths when units are switched, reading the inch flag through late binding
    ''' because myObj is typed Object. An inch value of 1 divides by 25.4 and anything else
    ''' multiplies by it, so a default bore of 12.7 becomes 0.5 or 322.58.
    ''' </summary>
    Public Sub SwitchPartScale(ByVal myObj As Object)
        '------------------------------------------------------------
        ' Switch the unit: inch/mm
        '------------------------------------------------------------
        Dim sngSwitch As Single

        If myObj.inch = 1 Then
            sngSwitch = 1 / m254
        Else
            sngSwitch = m254
        End If

        ' Only the Options and PlanetCarrier branches change any values; the other listed types,
        ' and any unlisted type, pass through unchanged.
        If TypeOf myObj Is Spur Then
        ElseIf TypeOf myObj Is BeltPulley Then
        ElseIf TypeOf myObj Is Sprocket Then
            Dim objSprocket As Sprocket
            objSprocket = myObj
        ElseIf TypeOf myObj Is GearBelt Then
            Dim objGearBelt As GearBelt
            objGearBelt = myObj
        ElseIf TypeOf myObj Is WormGearSet Then
        ElseIf TypeOf myObj Is Bevel Then
        ElseIf TypeOf myObj Is SplineInternal Then
        ElseIf TypeOf myObj Is SplineExternal Then
        ElseIf TypeOf myObj Is Options Then
            ' Late-bound assignment on Object; only the default bore size of the options object is
            ' scaled.
            myObj.dblDefaultBoreSize = myObj.dblDefaultBoreSize * sngSwitch
        ElseIf TypeOf myObj Is PlanetCarrier Then
            Dim objPlanetCarrier As PlanetCarrier
            objPlanetCarrier = myObj
            ' Outer diameter and thickness are both lengths, so both take the same factor.
            objPlanetCarrier.dblCarrierOD = objPlanetCarrier.dblCarrierOD * sngSwitch
            objPlanetCarrier.dblCarrierThickness = objPlanetCarrier.dblCarrierThickness * sngSwitch
        End If
    End Sub

    ''' <summary>
    ''' Classifies the object currently active in DefaultGTX.objGearTeq. A Nothing active object
    ''' fails every TypeOf test and yields Other, as does any type not listed.
    ''' </summary>
    Public Function ComponentActive() As ComponentActiveType


        Dim myObj = DefaultGTX.objGearTeq.ActiveObject
        If TypeOf myObj Is Spur Or
           TypeOf myObj Is BeltPulley Or
           TypeOf myObj Is Bevel Or
           TypeOf myObj Is WormGearSet Or
           TypeOf myObj Is Sprocket Or
           TypeOf myObj Is GearBelt Or
           TypeOf myObj Is SplineExternal Or
           TypeOf myObj Is SplineInternal Or
           TypeOf myObj Is PlanetCarrier Or
           TypeOf myObj Is ACMEScrewThreadSet Then
            ComponentActive = ComponentActiveType.ComponentActive
        ElseIf TypeOf myObj Is Options Then
            ComponentActive = ComponentActiveType.Options
        ElseIf TypeOf myObj Is Registration Then
            ComponentActive = ComponentActiveType.Registration
        ElseIf TypeOf myObj Is AnnotationBeltPulley Or
               TypeOf myObj Is AnnotationBevel Or
               TypeOf myObj Is AnnotationGearBelt Or
               TypeOf myObj Is AnnotationSplineExternal Or
               TypeOf myObj Is AnnotationSplineInternal Or
               TypeOf myObj Is AnnotationSprocket Or
               TypeOf myObj Is AnnotationSpur Or
               TypeOf myObj Is AnnotationWorm Or
               TypeOf myObj Is AnnotationCycloidal Or
               TypeOf myObj Is AnnotationElliptical Then
            ComponentActive = ComponentActiveType.AnnotationSelectorActive
        ElseIf TypeOf myObj Is AssyPosition Then
            ComponentActive = ComponentActiveType.AssyPosition
        ElseIf TypeOf myObj Is AssemblyGTX Then
            ComponentActive = ComponentActiveType.Assembly
        Else
            ComponentActive = ComponentActiveType.Other
        End If


    End Function

    ''' <summary>
    ''' Applies the upper-case display option to annotation text; the option is read on each call,
    ''' so a change takes effect the next time text is built.
    ''' </summary>
    Public Function CadCase(ByVal strIN As String) As String

        If objOptions.Display_Annotations_in_Upper_Case = True Then
            Return UCase(strIN)
        Else
            Return strIN
        End If

    End Function


End Module
