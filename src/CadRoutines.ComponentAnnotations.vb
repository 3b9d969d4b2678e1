' Turns the parameters of the current GearTrax component into a SOLIDWORKS note or a two-column
' table in the active document, and also holds small helpers for annotation type checks and
' revision parsing. InsertAnnotations first attaches to SOLIDWORKS. It then picks a property-link
' prefix from the active document's type and has the matching DefaultGTX component's Annotation
' object build a text block that uses that prefix. The block is then inserted whole, or split into
' label and value rows. The table path depends on that earlier prefix choice, because it searches
' for the same prefix to count and slice the rows.
Partial Module CadRoutines

  Public Sub InsertAnnotations(ByVal AsText As Boolean, ByVal myComp As Object, ByVal blnHelical As Boolean, blnLegacyGearTrax As Boolean)
    Dim intN As Int16
    Dim intStart As Int16
    Dim intX As Int16
    Dim intY As Int16

    Dim blnPrefix As Boolean
    Dim strAnnotationPrefix As String
    Dim strAnnotation As String
    Dim swAnnotationNote As SldWorks.Note
    Dim swAnnotationTable As SldWorks.TableAnnotation

    Dim objCAD1 As SldWorks.SldWorks = GetCAD()
    Dim swModelActive2 As Object
    Dim swModelActive As Object

    blnPrefix = False
    strAnnotationPrefix = "$PRPSHEET:"

    '***Get SolidWorks object***
    If objCAD1 Is Nothing Then
      Try
        ' GetObject with no path attaches to an already running instance. If none is running it
        ' throws, objCAD1 stays Nothing, and the check below reports it.
        objCAD1 = GetObject(, "Sldworks.application") 'Opens an Existing Instance
        objCAD1.Visible = True
      Catch ex As Exception
        Try
          objCAD1.Visible = True
        Catch ex2 As Exception
        End Try
      End Try
    End If
    If objCAD1 Is Nothing Then
      MessageBox.Show("SOLIDWORKS is not running.  Start SOLIDWORKS and open a part or drawing file.", "GearTrax", MessageBoxButtons.OK)
      Exit Sub
    End If

    swModelActive = objCAD1.ActiveDoc
    If swModelActive Is Nothing Then
      MessageBox.Show("There is no document open in SOLIDWORKS.  Open a part or drawing file in SOLIDWORKS.", "GearTrax", MessageBoxButtons.OK)
      Exit Sub
    End If

    ' A drawing needs an active view and keeps the "$PRPSHEET:" prefix with blnPrefix False. Any
    ' other document switches to "$PRP:" with blnPrefix True, and that flag later selects the
    ' part-style insert calls.
    If TypeOf swModelActive Is SldWorks.DrawingDoc Then
      swModelActive2 = swModelActive.ActiveDrawingView
      If swModelActive2 Is Nothing Then
        MessageBox.Show("A view is not active in the SOLIDWORKS." & vbNewLine _
        & "Click on a view (the view will be outlined to indicate it is active).", "GearTrax", MessageBoxButtons.OK)
        Exit Sub
      End If
    Else
      blnPrefix = True
      strAnnotationPrefix = "$PRP:"
    End If

    '***Create annotation string by type
    strAnnotation = ""
    ' myComp only chooses the branch by its runtime type; the text is built from the matching
    ' object held in DefaultGTX, not from myComp itself. Only the spur builder gets the helical
    ' flag and its External_Internal_Rack value, and only the spline builders get the legacy flag.
    ' An ACMEScrewThreadSet or any unlisted type leaves strAnnotation empty.
    If TypeOf myComp Is Spur Then
      With DefaultGTX.objSpurGear2
        strAnnotation = .Annotation.CreateAnnotationString(strAnnotationPrefix, blnHelical, .External_Internal_Rack, blnLegacyGearTrax)
      End With

    ElseIf TypeOf myComp Is Bevel Then
      With DefaultGTX.objBevel01
        strAnnotation = .Annotation.CreateAnnotationString(strAnnotationPrefix)
      End With

    ElseIf TypeOf myComp Is Sprocket Then
      With DefaultGTX.objSprocket01
        strAnnotation = .Annotation.CreateAnnotationString(strAnnotationPrefix)
      End With

    ElseIf TypeOf myComp Is BeltPulley Then
      With DefaultGTX.objPulley01
        strAnnotation = .Annotation.CreateAnnotationString(strAnnotationPrefix)
      End With

    ElseIf TypeOf myComp Is GearBelt Then
      With DefaultGTX.objGearBelt01
        strAnnotation = .Annotation.CreateAnnotationString(strAnnotationPrefix)
      End With

    ElseIf TypeOf myComp Is WormGearSet Then
      With DefaultGTX.objWorm01
        strAnnotation = .Annotation.CreateAnnotationString(strAnnotationPrefix)
      End With

    ElseIf TypeOf myComp Is SplineExternal Then
      With DefaultGTX.objSplineEXT
        strAnnotation = .Annotation.CreateAnnotationStringEXT(strAnnotationPrefix, blnLegacyGearTrax)
      End With

    ElseIf TypeOf myComp Is SplineInternal Then
      With DefaultGTX.objSplineINT
        strAnnotation = .Annotation.CreateAnnotationStringINT(strAnnotationPrefix, blnLegacyGearTrax)
      End With

    ElseIf TypeOf myComp Is ACMEScrewThreadSet Then


    ElseIf TypeOf myComp Is Elliptical Then
      With DefaultGTX.objEllipticalGear
        strAnnotation = .Annotation.CreateAnnotationString(strAnnotationPrefix)
      End With

    End If

    '***Insert annotations as text if it has clicked the "Text" box in the GearTrax window***
    If AsText Then
      If blnPrefix = False Then
        ' Drawings get a note through InsertNewNote3 on the document; part documents use
        ' InsertNote on the model.
        swModelActive.InsertNewNote3(strAnnotation, True, False, 1, 0, 0, 0, 0, 0)
      Else
        'if it is a part document, insert note in part
        swAnnotationNote = swModelActive.InsertNote(strAnnotation)
      End If

    Else
      '***Count number of variables***
      intN = 0
      ' Counts prefix occurrences so the table gets one row per property reference. On a hit the
      ' index jumps past the prefix, and Next adds one more, so scanning resumes after the match.
      ' With an empty or very short string the range is empty and intN stays 0.
      For intStart = 1 To strAnnotation.Length - strAnnotationPrefix.Length - 1
        If Mid(strAnnotation, intStart, strAnnotationPrefix.Length) = strAnnotationPrefix Then
          intN = intN + 1
          intStart = intStart + strAnnotationPrefix.Length
        End If
      Next intStart

      If blnPrefix = False Then
        ' Both calls request intN rows and 2 columns, one for the label and one for the property
        ' link.
        swAnnotationTable = swModelActive.InsertTableAnnotation2(False, 0.1, 0.1, 1, "", intN, 2)
      Else
        Dim swModelDocExtension As SldWorks.ModelDocExtension
        swModelDocExtension = swModelActive.Extension
        swAnnotationTable = swModelDocExtension.InsertGeneralTableAnnotation(True, 0, 0, 1, "", intN, 2)

      End If

      ' If SOLIDWORKS returns no table, nothing is written.
      If swAnnotationTable Is Nothing Then
        Exit Sub

      Else
        ' intY starts at -2 so that the first intA = intY + 3 is 1, the start of the string. intX
        ' was never assigned, so row filling starts at 0.
        intN = 0
        intStart = 0
        intY = -2
        swAnnotationTable.BorderLineWeight = 1

        '***Fill Table with data
        With swAnnotationTable
          .TextHorizontalJustification = 1

          ' Each pass expects an entry shaped as label, colon, text, prefix, quoted name, then two
          ' separator characters. For example, with "Teeth: $PRP:""N1""" followed by vbCrLf:
          ' intA=1, intB=6 (the colon), intC=8 (the prefix), intStart=13 and intY=16 (the quotes).
          ' That gives "Teeth" and $PRP:"N1", and the next intA is 19, just past the two separator
          ' characters. The loop runs while more than five characters remain past intStart.
          Do While intStart + 5 < strAnnotation.Length
            Dim intA As Int16
            Dim intB As Int16
            Dim intC As Int16
            intA = intY + 3
            intB = InStr(intA + 1, strAnnotation, ":")
            intC = InStr(intB + 1, strAnnotation, strAnnotationPrefix)
            intStart = InStr(intStart + 1, strAnnotation, """")
            intY = InStr(intStart + 1, strAnnotation, """")
            intN = intN + 1
            intB = InStr(intA + 1, strAnnotation, ":")

            ' When no colon or closing quote is found, the string length is used as the end so
            ' that Mid still gets a bounded length.
            If intB = 0 Then intB = strAnnotation.Length
            If intY = 0 Then intY = strAnnotation.Length

            .Text(intX, 0) = Mid(strAnnotation, intA, CType(intB - intA, Int16))
            ' Column 1 runs from the prefix through the closing quote inclusive, hence the +1.
            .Text(intX, 1) = Mid(strAnnotation, intC, CType(intY - intC, Int16) + 1)
            intX = intX + 1

            intStart = intY + 1
          Loop

        End With    'With swAnnotationTable

      End If 'if swAnnotationTable    IsNot Nothing then

    End If 'If AsText

  End Sub

  ''' <summary>
  ''' Returns True when objIN is any of the eleven listed annotation classes. The empty branches
  ''' fall through to the final Return True, and any other object gives False.
  ''' </summary>
  Public Function AnnotationType(ByVal objIN As Object) As Boolean
    If TypeOf objIN Is AnnotationBeltPulley Then
    ElseIf TypeOf objIN Is AnnotationBevel Then
    ElseIf TypeOf objIN Is AnnotationGearBelt Then
    ElseIf TypeOf objIN Is AnnotationSplineExternal Then
    ElseIf TypeOf objIN Is AnnotationSplineInternal Then
    ElseIf TypeOf objIN Is AnnotationSprocket Then
    ElseIf TypeOf objIN Is AnnotationSpur Then
    ElseIf TypeOf objIN Is AnnotationWorm Then
    ElseIf TypeOf objIN Is AnnotationACME Then
    ElseIf TypeOf objIN Is AnnotationCycloidal Then
    ElseIf TypeOf objIN Is AnnotationElliptical Then
    Else
      Return False
    End If
    Return True
  End Function
  Public Enum swUserPreferenceStringValue_e
    swDefaultTemplatePart = 8
  End Enum
  Public Enum swCustomInfoType_e
    swCustomInfoUnknown = 0
    swCustomInfoText = 30
    swCustomInfoDate = 64
    swCustomInfoNumber = 3
    swCustomInfoDouble = 5
    swCustomInfoYesOrNo = 11
  End Enum
  Public Enum swMateType_e
    swMateCOINCIDENT = 0
    swMateCONCENTRIC = 1
    swMatePERPENDICULAR = 2
    swMatePARALLEL = 3
    swMateTANGENT = 4
    swMateDISTANCE = 5
    swMateANGLE = 6
    swMateUNKNOWN = 7
    swMateSYMMETRIC = 8
    swMateCAMFOLLOWER = 9
    swMateGEAR = 10
    swMateScrew = 17
  End Enum

  Public Enum swMateAlign_e
    swMateAlignALIGNED = 0
    swMateAlignANTI_ALIGNED = 1
    swMateAlignCLOSEST = 2
  End Enum

  ''' <summary>
  ''' Extracts the major revision number from the text SOLIDWORKS reports, which must be longer than
  ''' three characters with a dot at position 2 or 3. For example, "25.1.0" gives 25 and "9.0.12"
  ''' gives 9. A Nothing object, a failed read or any other shape gives 0.
  ''' </summary>
  Public Function swRevisionNumber(ByVal objCAD As Object) As Int32
    Dim strVer As String

    If objCAD Is Nothing Then
      Return 0
    Else
      ' Errors are suppressed only around the late-bound read. On failure strVer stays Nothing,
      ' Len returns 0, and the function falls through to 0.
      On Error Resume Next
      strVer = objCAD.RevisionNumber
      On Error GoTo 0

      If Len(strVer) > 3 Then
        If Mid(strVer, 2, 1) = "." Then
          Return CType(Val(Left(strVer, 1)), Int32)
        ElseIf Mid(strVer, 3, 1) = "." Then
          Return CType(Val(Left(strVer, 2)), Int32)
        End If
      End If
    End If
    Return 0
  End Function

  Private Sub dummy()
  End Sub

End Module
