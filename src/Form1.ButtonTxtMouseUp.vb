Imports System.Runtime.Serialization.Formatters.Soap
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Handles a mouse-up on a ButtonTxtKC in one of two ways. When blnEditLabel is True, it opens
    ''' the shared Text1 box over the active control so its caption can be edited. Otherwise it uses
    ''' myBT.UniqueName to run that button's command and then repaints PIX. A name that no case
    ''' matches does nothing apart from clearing the grid flag and repainting.
    ''' </summary>
    Private Sub ButtonTxtKC_MouseUp(
                ByVal myBT As ButtonTxtKC, ByVal blnEditLabel As Boolean)

        ' The edit branch reads objActiveControl, not myBT, so the editor always sits over
        ' whichever control is currently active.
        If blnEditLabel Then

            ' objActiveControl must hold a ButtonTxtKC here, or the CType cast throws before Text1
            ' is moved.
            With CType(objActiveControl, ButtonTxtKC)
                Text1.Left = .Left
                Text1.TextAlign = HorizontalAlignment.Left
                Text1.Top = .Top
                ' Both captions are joined into one editable line with " | " between them, e.g.
                ' Text1 "Module" and Text2 "2.5" give "Module | 2.5". When Text2 is empty, only
                ' Text1 is shown.
                If .Text2 <> "" Then
                    Text1.Text = .Text1 & " | " & .Text2
                Else
                    Text1.Text = .Text1
                End If
                ' The width is fixed at 200 whatever the control's width. The height follows the
                ' control, so the editor covers the caption row.
                Text1.Width = 200
                Text1.Height = .Height
                Text1.ReadOnly = False
                Text1.BackColor = Color.Yellow
                Text1.Visible = True
                Text1.Enabled = True
                Text1.Focus()

                Text1.BorderStyle = BorderStyle.None
                Text1.Multiline = False
            End With

        Else
            ' Cleared on every command click. Only the annotation cases below set it back to True,
            ' so every other command leaves it False.
            blnKeep_grdDataAlive = False

            Select Case myBT.UniqueName

                ' The planetary setup runs only in PRO mode. In any other mode the user sees the
                ' strPROFeature message and nothing is set up.
                Case "btnSpurPlanetOK"
                    If DefaultGTX.PROMode Then
                        objPlanetarySetup.SetUpPlanetary()
                    Else
                        MessageBox.Show(strPROFeature, "GearTrax", MessageBoxButtons.OK)
                    End If

                Case "btnSpurPlanetCancel"
                    Retract()

                Case "btnSpurLoadDefaultAnno"
                    Dim objX As Object
                    ' The grid's current object is passed in, so the default returned depends on
                    ' which annotation the grid is showing.
                    objX = frmGearTrax.GetDefaultAnnotation(grdData.SelectedObject)
                    ' If no default comes back, both gears keep their current annotations. The
                    ' grid is still pointed at gear 2's annotation below.
                    If objX IsNot Nothing Then
                        ' Both spur gears are assigned from the single result, so after a load
                        ' they share the same default annotation values.
                        DefaultGTX.objSpurGear2.Annotation = CType(objX, AnnotationSpur)
                        DefaultGTX.objSpurGear1.Annotation = CType(objX, AnnotationSpur)
                    End If
                    ' Gear 2's annotation is the one shown in the grid, whichever gear the default
                    ' came from.
                    grdData.SelectedObject = DefaultGTX.objSpurGear2.Annotation
                    blnKeep_grdDataAlive = True

                ' Every gear type's SaveasDefault case makes this same argument-free call, so what
                ' gets saved depends on state held by frmGearTrax.
                Case "btnSpurSaveasDefault"
                    frmGearTrax.SaveDefaultAnnotation()
                    blnKeep_grdDataAlive = True

                Case "btnSpurInsertasTable"
                    ' The first argument picks the output form: False inserts a table and True
                    ' inserts text. Only the spur cases pass the helical checkbox. Every other
                    ' gear type passes False in that position.
                    CadRoutines.InsertAnnotations(False, DefaultGTX.objSpurGear2, chkForHelicalGear.Checked, chkLegacyGearTrax.Checked)
                    blnKeep_grdDataAlive = True 'keep annotation data on the screen

                Case "btnSpurInsertasText"
                    CadRoutines.InsertAnnotations(True, DefaultGTX.objSpurGear2, chkForHelicalGear.Checked, chkLegacyGearTrax.Checked)
                    blnKeep_grdDataAlive = True 'keep annotation data on the screen

                    'St##.##################################################################################  Bevel
                Case "btnBevelLoadDefaultAnno"
                    Dim objX As Object
                    objX = frmGearTrax.GetDefaultAnnotation(grdData.SelectedObject)
                    If objX IsNot Nothing Then
                        DefaultGTX.objBevel01.Annotation = CType(objX, AnnotationBevel)
                        DefaultGTX.objBevel02.Annotation = CType(objX, AnnotationBevel)
                    End If
                    grdData.SelectedObject = DefaultGTX.objBevel01.Annotation
                    blnKeep_grdDataAlive = True

                Case "btnBevelSaveasDefault"
                    frmGearTrax.SaveDefaultAnnotation()
                    blnKeep_grdDataAlive = True

                Case "btnBevelInsertasTable"
                    CadRoutines.InsertAnnotations(False, DefaultGTX.objBevel01, False, chkLegacyGearTrax.Checked)
                    blnKeep_grdDataAlive = True 'keep annotation data on the screen

                Case "btnBevelInsertasText"
                    CadRoutines.InsertAnnotations(True, DefaultGTX.objBevel01, False, chkLegacyGearTrax.Checked)
                    blnKeep_grdDataAlive = True 'keep annotation data on the screen



                    'Sr##.##################################################################################  Sprocket
                Case "btnSprocketLoadDefaultAnno"
                    Dim objX As Object
                    objX = frmGearTrax.GetDefaultAnnotation(grdData.SelectedObject)
                    ' Unlike spur and bevel, a sprocket has a single object, so only objSprocket01
                    ' takes the loaded default.
                    If objX IsNot Nothing Then DefaultGTX.objSprocket01.Annotation = CType(objX, AnnotationSprocket)
                    grdData.SelectedObject = DefaultGTX.objSprocket01.Annotation
                    blnKeep_grdDataAlive = True

                Case "btnSprocketSaveasDefault"
                    frmGearTrax.SaveDefaultAnnotation()
                    blnKeep_grdDataAlive = True

                Case "btnSprocketInsertasTable"
                    CadRoutines.InsertAnnotations(False, DefaultGTX.objSprocket01, False, chkLegacyGearTrax.Checked)
                    blnKeep_grdDataAlive = True 'keep annotation data on the screen

                Case "btnSprocketInsertasText"
                    CadRoutines.InsertAnnotations(True, DefaultGTX.objSprocket01, False, chkLegacyGearTrax.Checked)
                    blnKeep_grdDataAlive = True 'keep annotation data on the screen


                    'Pu##################################################################################  Belt Pulley
                Case "btnBeltPulleysLoadDefaultAnno"
                    Dim objX As Object
                    objX = frmGearTrax.GetDefaultAnnotation(grdData.SelectedObject)
                    If objX IsNot Nothing Then DefaultGTX.objPulley01.Annotation = CType(objX, AnnotationBeltPulley)
                    grdData.SelectedObject = DefaultGTX.objPulley01.Annotation
                    blnKeep_grdDataAlive = True

                Case "btnBeltPulleysSaveasDefault"
                    frmGearTrax.SaveDefaultAnnotation()
                    blnKeep_grdDataAlive = True

                Case "btnBeltPulleysInsertasTable"
                    CadRoutines.InsertAnnotations(False, DefaultGTX.objPulley01, False, chkLegacyGearTrax.Checked)
                    blnKeep_grdDataAlive = True 'keep annotation data on the screen

                Case "btnBeltPulleysInsertasText"
                    CadRoutines.InsertAnnotations(True, DefaultGTX.objPulley01, False, chkLegacyGearTrax.Checked)
                    blnKeep_grdDataAlive = True 'keep annotation data on the screen

                    'Gb##.##################################################################################  Gear Belt
                Case "btnGearBeltLoadDefaultAnno"
                    Dim objX As Object
                    objX = frmGearTrax.GetDefaultAnnotation(grdData.SelectedObject)
                    If objX IsNot Nothing Then DefaultGTX.objGearBelt01.Annotation = CType(objX, AnnotationGearBelt)
                    grdData.SelectedObject = DefaultGTX.objGearBelt01.Annotation
                    blnKeep_grdDataAlive = True

                Case "btnGearBeltSaveasDefault"
                    frmGearTrax.SaveDefaultAnnotation()
                    blnKeep_grdDataAlive = True

                Case "btnGearBeltInsertasTable"
                    CadRoutines.InsertAnnotations(False, DefaultGTX.objGearBelt01, False, chkLegacyGearTrax.Checked)
                    blnKeep_grdDataAlive = True 'keep annotation data on the screen

                Case "btnGearBeltInsertasText"
                    CadRoutines.InsertAnnotations(True, DefaultGTX.objGearBelt01, False, chkLegacyGearTrax.Checked)
                    blnKeep_grdDataAlive = True 'keep annotation data on the screen


                    'Ws##################################################################################  Worm Gear Set
                Case "btnWGSLoadDefaultAnno"
                    Dim objX As Object
                    objX = frmGearTrax.GetDefaultAnnotation(grdData.SelectedObject)
                    ' The worm set keeps its annotation on objWorm01 alone, so the load, table and
                    ' text cases for the worm all use that one object.
                    If objX IsNot Nothing Then DefaultGTX.objWorm01.Annotation = CType(objX, AnnotationWorm)
                    grdData.SelectedObject = DefaultGTX.objWorm01.Annotation
                    blnKeep_grdDataAlive = True


                Case "btnWGSSaveasDefault"
                    frmGearTrax.SaveDefaultAnnotation()
                    blnKeep_grdDataAlive = True

                Case "btnWGSInsertasTable"
                    CadRoutines.InsertAnnotations(False, DefaultGTX.objWorm01, False, chkLegacyGearTrax.Checked)
                    blnKeep_grdDataAlive = True 'keep annotation data on the screen

                Case "btnWGSInsertasText"
                    CadRoutines.InsertAnnotations(True, DefaultGTX.objWorm01, False, chkLegacyGearTrax.Checked)
                    blnKeep_grdDataAlive = True 'keep annotation data on the screen


                Case "btnSplineLoadDefaultAnno"
                    Dim objX As Object
                    objX = frmGearTrax.GetDefaultAnnotation(grdData.SelectedObject)
                    If objX IsNot Nothing Then DefaultGTX.objSplineEXT.Annotation = CType(objX, AnnotationSplineExternal)
                    grdData.SelectedObject = DefaultGTX.objSplineEXT.Annotation
                    blnKeep_grdDataAlive = True

                Case "btnSplineSaveasDefault"
                    frmGearTrax.SaveDefaultAnnotation()
                    blnKeep_grdDataAlive = True


                Case "btnSplineInsertasTable"
                    Dim dlgResult As DialogResult
                    ' Yes selects the external spline and No the internal one. Cancel or closing
                    ' the box inserts nothing.
                    dlgResult = MessageBox.Show("Click Yes for the External Spline, No for the Internal Spline or Cancel to quit.",
                                                "GearTrax",
                                                MessageBoxButtons.YesNoCancel)
                    If dlgResult = DialogResult.Yes Then
                        CadRoutines.InsertAnnotations(False, DefaultGTX.objSplineEXT, False, chkLegacyGearTrax.Checked)
                    ElseIf dlgResult = DialogResult.No Then
                        CadRoutines.InsertAnnotations(False, DefaultGTX.objSplineINT, False, chkLegacyGearTrax.Checked)
                    End If
                    ' Set even when the prompt was cancelled, so the grid keeps showing the
                    ' annotation in all three outcomes.
                    blnKeep_grdDataAlive = True 'keep annotation data on the screen

                Case "btnSplineInsertasText"
                    Dim dlgResult As DialogResult
                    dlgResult = MessageBox.Show("Click Yes for the External Spline, No for the Internal Spline or Cancel to quit.",
                                                "GearTrax",
                                                MessageBoxButtons.YesNoCancel)
                    If dlgResult = DialogResult.Yes Then
                        CadRoutines.InsertAnnotations(True, DefaultGTX.objSplineEXT, False, chkLegacyGearTrax.Checked)
                    ElseIf dlgResult = DialogResult.No Then
                        CadRoutines.InsertAnnotations(True, DefaultGTX.objSplineINT, False, chkLegacyGearTrax.Checked)
                    End If
                    blnKeep_grdDataAlive = True 'keep annotation data on the screen


                    'El##################################################################################  Elliptical
                Case "btnEllipticalLoadDefaultAnno"
                    Dim objX As Object
                    objX = frmGearTrax.GetDefaultAnnotation(grdData.SelectedObject)
                    If objX IsNot Nothing Then DefaultGTX.objEllipticalGear.Annotation = CType(objX, AnnotationElliptical)
                    grdData.SelectedObject = DefaultGTX.objEllipticalGear.Annotation
                    blnKeep_grdDataAlive = True

                Case "btnEllipticalSaveasDefault"
                    frmGearTrax.SaveDefaultAnnotation()
                    blnKeep_grdDataAlive = True

                Case "btnEllipticalInsertasTable"
                    CadRoutines.InsertAnnotations(False, DefaultGTX.objEllipticalGear, False, chkLegacyGearTrax.Checked)
                    blnKeep_grdDataAlive = True 'keep annotation data on the screen

                Case "btnEllipticalInsertasText"
                    CadRoutines.InsertAnnotations(True, DefaultGTX.objEllipticalGear, False, chkLegacyGearTrax.Checked)
                    blnKeep_grdDataAlive = True 'keep annotation data on the screen


                    'Cy##################################################################################  Cycloidal
                Case "btnCycloidalLoadDefaultAnno"
                    Dim objX As Object
                    objX = frmGearTrax.GetDefaultAnnotation(grdData.SelectedObject)
                    If objX IsNot Nothing Then DefaultGTX.objCycloidalSet.Annotation = CType(objX, AnnotationCycloidal)
                    grdData.SelectedObject = DefaultGTX.objCycloidalSet.Annotation
                    blnKeep_grdDataAlive = True

                Case "btnCycloidalSaveasDefault"
                    frmGearTrax.SaveDefaultAnnotation()
                    blnKeep_grdDataAlive = True

                Case "btnCycloidalInsertasTable"
                    CadRoutines.InsertAnnotations(False, DefaultGTX.objCycloidalSet, False, chkLegacyGearTrax.Checked)
                    blnKeep_grdDataAlive = True 'keep annotation data on the screen

                Case "btnCycloidalInsertasText"
                    CadRoutines.InsertAnnotations(True, DefaultGTX.objCycloidalSet, False, chkLegacyGearTrax.Checked)
                    blnKeep_grdDataAlive = True 'keep annotation data on the screen

                Case "btnExportCompanyStandards"
                    ' The three company standards are added in the fixed order objCS1, objCS2,
                    ' objCS3. Import reads its items back by position.
                    Dim objawn As New CompanyStandards
                    objawn.Items.Add(Default1.objOptions.objCS1)
                    objawn.Items.Add(Default1.objOptions.objCS2)
                    objawn.Items.Add(Default1.objOptions.objCS3)

                    ' The form's shared SaveFileDialog1 is reconfigured on each export, so these
                    ' settings replace whatever an earlier use left on it.
                    With frmGearTrax.SaveFileDialog1
                        .CheckFileExists = False
                        .Filter = "*.xml|*.xml"
                        .FilterIndex = 2
                        .Title = "Export Company Standards"
                        .FileName = "*.xml"

                        'Show the Save Dialog
                        If .ShowDialog = DialogResult.OK Then
                            ' A null surrogate selector and a File streaming context are passed,
                            ' so types serialize by their own rules with a context marking the
                            ' target as a file.
                            Dim objSoapFormatter As New SoapFormatter(Nothing,
                                                                      New System.Runtime.Serialization.StreamingContext(
                                                                      System.Runtime.Serialization.StreamingContextStates.File))
                            ' FileMode.Create makes a new file, or truncates an existing one, at
                            ' the chosen path before the SOAP data is written.
                            Dim fs As System.IO.FileStream = New System.IO.FileStream(.FileName, IO.FileMode.Create)
                            objSoapFormatter.Serialize(fs, objawn)
                            fs.Close()
                        End If
                    End With

                ' A fresh CompanyStandards is made here but is replaced by the deserialized object
                ' before any of its items are read.
                Case "btnImportCompanyStandards"
                    Dim objawn As New CompanyStandards
                    With frmGearTrax.OpenFileDialog1
                        .ShowReadOnly = True
                        .Filter = "*.xml|*.xml"
                        .FilterIndex = 2
                        .Title = "Import Company Standards"
                        .FileName = "*.xml"

                        If .ShowDialog = DialogResult.OK Then

                            ' Runs on the chosen path before the stream is opened, so the
                            ' deserializer reads the file as ConvertFile leaves it.
                            Default1.ConvertFile(.FileName) 'possible updates

                            Dim objSoapFormatter As New SoapFormatter(Nothing,
                                                                      New System.Runtime.Serialization.StreamingContext(
                                                                      System.Runtime.Serialization.StreamingContextStates.File))
                            ' The binder limits which types the file may name. A type it rejects
                            ' throws SerializationException, and the Catch below turns that into
                            ' the "Invalid file." message.
                            objSoapFormatter.Binder = New GearTraxFileBinder()
                            Dim fs As System.IO.FileStream = Nothing
                            fs = New System.IO.FileStream(.FileName, FileMode.Open)
                            ' Only Deserialize and the cast are guarded. Any failure there closes
                            ' the stream and leaves the subroutine, so no standard is changed, and
                            ' ResetValue and PIX.Refresh are skipped.
                            Try
                                objawn = CType(objSoapFormatter.Deserialize(fs), CompanyStandards)
                            Catch ex As Exception
                                fs.Close()
                                MessageBox.Show("Invalid file.")
                                Exit Sub
                            End Try
                            fs.Close()

                            Dim objCSN As CompanyStandard
                            ' Items 1, 2 and 3 are copied into objCS1, objCS2 and objCS3 in that
                            ' order. Only these five coefficient and angle fields are taken from
                            ' each imported standard. The target objects themselves are kept.
                            objCSN = CType(objawn.Items(1), CompanyStandard)
                            With Default1.objOptions.objCS1
                                .Coefficient_Addendum = objCSN.Coefficient_Addendum
                                .Coefficient_Clearance = objCSN.Coefficient_Clearance
                                .Coefficient_Clearance_Additional = objCSN.Coefficient_Clearance_Additional
                                .Coefficient_Fillet = objCSN.Coefficient_Fillet
                                .Pressure_Angle_Normal = objCSN.Pressure_Angle_Normal
                            End With
                            objCSN = CType(objawn.Items(2), CompanyStandard)
                            With Default1.objOptions.objCS2
                                .Coefficient_Addendum = objCSN.Coefficient_Addendum
                                .Coefficient_Clearance = objCSN.Coefficient_Clearance
                                .Coefficient_Clearance_Additional = objCSN.Coefficient_Clearance_Additional
                                .Coefficient_Fillet = objCSN.Coefficient_Fillet
                                .Pressure_Angle_Normal = objCSN.Pressure_Angle_Normal
                            End With
                            objCSN = CType(objawn.Items(3), CompanyStandard)
                            With Default1.objOptions.objCS3
                                .Coefficient_Addendum = objCSN.Coefficient_Addendum
                                .Coefficient_Clearance = objCSN.Coefficient_Clearance
                                .Coefficient_Clearance_Additional = objCSN.Coefficient_Clearance_Additional
                                .Coefficient_Fillet = objCSN.Coefficient_Fillet
                                .Pressure_Angle_Normal = objCSN.Pressure_Angle_Normal
                            End With
                        End If
                    End With
                    ' Runs after the import dialog whether the user chose OK or Cancel. It is
                    ' skipped only when deserialization fails and the subroutine exits early.
                    ResetValue(colSpurExpAGMA)

                ' Each color, style and language command is reached by two names, a button name
                ' and an underscored caption name, and both run the same routine.
                Case "btnSaveColorFontStyle", "Save_Color_Font_Style"
                    SaveColorStyle()

                Case "btnLoadColorFontStyle", "Load_Color_Font_Style"
                    LoadColorStyle()

                Case "btnSaveLanguage", "Save_Language"
                    ' After saving, a message names the Languages folder under
                    ' Default1.Path_Options(), where the language files are kept.
                    SaveLanguage()
                    MessageBox.Show("Please share your language changes with Oblavio and other users. The files are located in " & Default1.Path_Options() &
                                    "\Languages\ folder. Please send to support@vendor.example Thank you!", "GearTrax", MessageBoxButtons.OK)

                Case "btnExportLanguage"
                    ExportLanguage()
                Case "btnImportLanguage"
                    ImportLanguage()
            End Select
            ' Runs after every command case, and after names no case matches. It does not run in
            ' the label-edit branch or after an import that exits early.
            PIX.Refresh()

        End If

    End Sub


    ''' <summary>
    ''' Used only while importing company standards. The SOAP formatter asks it to map each
    ''' assembly-qualified type name in the file to a Type, and it lets through only an allow-listed
    ''' set.
    ''' </summary>
    Private NotInheritable Class GearTraxFileBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        ''' <summary>
        ''' Returns a Type only if it both resolves and passes IsAllowed. Anything else throws,
        ''' which stops deserialization before an object of that type is built.
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            ' throwOnError is False, so a name that does not resolve gives Nothing instead of an
            ' exception. It then falls through to the SerializationException with the type name in
            ' the message.
            Dim t As Type = Type.GetType(typeName & ", " & assemblyName, False)
            If t IsNot Nothing AndAlso IsAllowed(t) Then Return t
            Throw New System.Runtime.Serialization.SerializationException("Unexpected type in file: " & typeName)
        End Function

        Private Shared Function IsAllowed(ByVal t As Type) As Boolean
            ' Arrays are unwrapped to their innermost element type before checking, e.g.
            ' String()() becomes String. So an array is allowed exactly when its element type is.
            Do While t.IsArray
                t = t.GetElementType()
            Loop
            ' Any type from the assembly that defines CompanyStandards is allowed, which covers
            ' the standards and their items.
            If t.Assembly Is GetType(CompanyStandards).Assembly Then Return True
            ' The Visual Basic runtime assembly is allowed as a whole, so its Collection type and
            ' the other types it defines can appear in the file.
            If t.Assembly Is GetType(Microsoft.VisualBasic.Collection).Assembly Then Return True
            ' Simple value types are allowed, along with the System.Drawing types Color and Font
            ' that the settings may carry.
            If t.IsPrimitive OrElse t.IsEnum OrElse t Is GetType(String) OrElse t Is GetType(Object) OrElse
               t Is GetType(Decimal) OrElse t Is GetType(DateTime) OrElse t Is GetType(Color) OrElse t Is GetType(Font) Then Return True
            ' ArrayList is the only other collection type accepted. Any type in the
            ' System.Globalization namespace is also accepted. Every type not matched so far
            ' returns False.
            Return t Is GetType(System.Collections.ArrayList) OrElse t.Namespace = "System.Globalization"
        End Function
    End Class

End Class
