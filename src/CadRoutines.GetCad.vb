' Gets a COM automation handle to the CAD application chosen in the shared options, and creates
' new part and assembly documents from templates. GetCAD keeps the handle in a static local, so
' later calls reuse one instance until it is cleared or the options' reset flag forces a new
' lookup. The CAM-host choices instead create a new object on every call. Calls on the handle are
' late-bound, so a missing member shows up only at run time. The document helpers take the handle
' GetCAD returns and read template paths from module-level objOptions.
Imports SwConst

Partial Module CadRoutines
    ''' <summary>
    ''' Returns the application object, or Nothing when no usable handle is found; every path that
    ''' ends with Nothing after the licence check also leaves the static handle Nothing.
    ''' </summary>
    Function GetCAD() As Object
        ' Static, so the value persists between calls for the life of the process; this is what
        ' lets the Is Nothing test below skip reconnecting.
        Static objC As Object

        ' Blocks only when both conditions hold: an unlicensed install with the trial running. An
        ' unlicensed install with no trial running falls through, and the blocked path leaves the
        ' static handle untouched.
        If objRegistration.IsLegalSolidWorks = False Then
            If My.Forms.frmRegistration.IsTrialRunning = True Then
                MessageBox.Show("Invalid SOLIDWORKS", "GearTrax", MessageBoxButtons.OK)
                Return Nothing
            End If
        End If

        ' The CAM host is handled before the Select below and returns at once, so the reset flag,
        ' the Visible setting and the revision check never apply to it. Each call creates a new
        ' object that overwrites the static handle, or sets the handle to Nothing if creation
        ' fails.
        If objOptions.CAD_Version = Options.SWVersion.CAMWorks Then
            Try
                Dim ob As Object
                ob = CreateObject("CAMWorksSolids.Application")
                objC = ob
            Catch er As Exception
                MessageBox.Show("Could not start CAMWorks.", "GearTrax", MessageBoxButtons.OK)
                objC = Nothing
            End Try
            Return objC
        End If

        ' Each version here follows the same pattern as the CAM host above: create by ProgID,
        ' report and return Nothing on failure, and skip everything after End Select. Versions not
        ' listed fall through.
        Select Case objOptions.CAD_Version
            Case Options.SWVersion.SolidCAM2017
                Try
                    Dim ob As Object
                    ob = CreateObject("SolidCAMCAD2017.Application")
                    objC = ob
                Catch ex As Exception
                    MessageBox.Show("Could not start SolidCAMCAD2017.", "GearTrax", MessageBoxButtons.OK)
                    objC = Nothing
                End Try
                Return objC
            Case Options.SWVersion.SolidCAM2018
                Try
                    Dim ob As Object
                    ob = CreateObject("SolidCAMCAD2018.Application")
                    objC = ob
                Catch ex As Exception
                    MessageBox.Show("Could not start SolidCAMCAD2018.", "GearTrax", MessageBoxButtons.OK)
                    objC = Nothing
                End Try
                Return objC
            Case Options.SWVersion.SolidCAM2019
                Try
                    Dim ob As Object
                    ob = CreateObject("SolidCAMCAD2019.Application")
                    objC = ob
                Catch ex As Exception
                    MessageBox.Show("Could not start SolidCAMCAD2019.", "GearTrax", MessageBoxButtons.OK)
                    objC = Nothing
                End Try
                Return objC
            Case Options.SWVersion.SolidCAM2020
                Try
                    Dim ob As Object
                    ob = CreateObject("SolidCAMCAD2020.Application")
                    objC = ob
                Catch ex As Exception
                    MessageBox.Show("Could not start SolidCAMCAD2020.", "GearTrax", MessageBoxButtons.OK)
                    objC = Nothing
                End Try
                Return objC
            Case Options.SWVersion.SolidCAM2021
                Try
                    Dim ob As Object
                    ob = CreateObject("SolidCAMCAD2021.Application")
                    objC = ob
                Catch ex As Exception
                    MessageBox.Show("Could not start SolidCAMCAD2021.", "GearTrax", MessageBoxButtons.OK)
                    objC = Nothing
                End Try
                Return objC
            Case Options.SWVersion.SolidCAM2022
                Try
                    Dim ob As Object
                    ob = CreateObject("SolidCAMCAD2022.Application")
                    objC = ob
                Catch ex As Exception
                    MessageBox.Show("Could not start SolidCAMCAD2022.", "GearTrax", MessageBoxButtons.OK)
                    objC = Nothing
                End Try
                Return objC
            Case Options.SWVersion.SolidCAM2023
                Try
                    Dim ob As Object
                    ob = CreateObject("SolidCAMCAD2023.Application")
                    objC = ob
                Catch ex As Exception
                    MessageBox.Show("Could not start SolidCAMCAD2023.", "GearTrax", MessageBoxButtons.OK)
                    objC = Nothing
                End Try
                Return objC
            Case Options.SWVersion.SolidCAM2024
                Try
                    Dim ob As Object
                    ob = CreateObject("SolidCAMCAD2024.Application")
                    objC = ob
                Catch ex As Exception
                    MessageBox.Show("Could not start SolidCAMCAD2024.", "GearTrax", MessageBoxButtons.OK)
                    objC = Nothing
                End Try
                Return objC
        End Select

        ' Runs on first use, after an earlier call ended with Nothing, or when the options ask for
        ' the version to be chosen again. Assignments below happen only on success, so under the
        ' reset flag a failed create keeps any earlier handle. No message appears in that case,
        ' because objC is not Nothing.
        If objC Is Nothing Or objOptions.blnResetWhichCadVersion = True Then
            Select Case objOptions.CAD_Version
                ' Prefers a running instance and tries attaching twice. Only then does it launch a
                ' new process with the ProgID that carries no version suffix.
                Case Options.SWVersion.Last_Session
                    Try
                        objC = GetObject(, "Sldworks.application")
                    Catch
                    End Try
                    If objC Is Nothing Then
                        Try
                            objC = GetObject(, "Sldworks.application")
                        Catch
                        End Try
                    End If
                    If objC Is Nothing Then
                        Try
                            objC = CreateObject("Sldworks.application")
                        Catch
                        End Try
                    End If
                ' The numeric ProgID suffix picks the installed version. Here creation is tried
                ' twice, first cast to the typed interface and then untyped. A second success
                ' replaces the handle from the first.
                Case Options.SWVersion.SOLIDWORKS2024
                    Try
                        objC = CType(CreateObject("SldWorks.Application.32"), SldWorks.SldWorks)
                    Catch
                    End Try
                    Try
                        objC = CreateObject("SldWorks.Application.32")
                    Catch
                    End Try
                    ' Versions from 2015 upward report a failed start. 2014 and older fail
                    ' silently, and both then fall through to the generic fallback below.
                    If objC Is Nothing Then
                        MessageBox.Show("Not able to start SOLIDWORKS 2024. If it is installed, please run the SOLIDWORKS Repair Utility. Otherwise select a different version in the options.", "GearTrax", MessageBoxButtons.OK)
                    End If
                Case Options.SWVersion.SOLIDWORKS2023
                    Try
                        objC = CType(CreateObject("SldWorks.Application.31"), SldWorks.SldWorks)
                    Catch
                    End Try
                    Try
                        objC = CreateObject("SldWorks.Application.31")
                    Catch
                    End Try
                    If objC Is Nothing Then
                        MessageBox.Show("Not able to start SOLIDWORKS 2023. If it is installed, please run the SOLIDWORKS Repair Utility. Otherwise select a different version in the options.", "GearTrax", MessageBoxButtons.OK)
                    End If
                Case Options.SWVersion.SOLIDWORKS2022
                    Try
                        objC = CreateObject("SldWorks.Application.30")
                    Catch
                    End Try
                    If objC Is Nothing Then
                        MessageBox.Show("Not able to start SOLIDWORKS 2022. If it is installed, please run the SOLIDWORKS Repair Utility. Otherwise select a different version in the options.", "GearTrax", MessageBoxButtons.OK)
                    End If
                Case Options.SWVersion.SOLIDWORKS2021
                    Try
                        objC = CreateObject("SldWorks.Application.29")
                    Catch
                    End Try
                    If objC Is Nothing Then
                        MessageBox.Show("Not able to start SOLIDWORKS 2021. If it is installed, please run the SOLIDWORKS Repair Utility. Otherwise select a different version in the options.", "GearTrax", MessageBoxButtons.OK)
                    End If
                Case Options.SWVersion.SOLIDWORKS2020
                    Try
                        objC = CreateObject("SldWorks.Application.28")
                    Catch
                    End Try
                    If objC Is Nothing Then
                        MessageBox.Show("Not able to start SOLIDWORKS 2020. If it is installed, please run the SOLIDWORKS Repair Utility. Otherwise select a different version in the options.", "GearTrax", MessageBoxButtons.OK)
                    End If
                Case Options.SWVersion.SOLIDWORKS2019
                    Try
                        objC = CreateObject("SldWorks.Application.27")
                    Catch
                    End Try
                    If objC Is Nothing Then
                        MessageBox.Show("Not able to start SOLIDWORKS 2019. If it is installed, please run the SOLIDWORKS Repair Utility. Otherwise select a different version in the options.", "GearTrax", MessageBoxButtons.OK)
                    End If
                Case Options.SWVersion.SOLIDWORKS2018
                    Try
                        objC = CreateObject("SldWorks.Application.26")
                    Catch
                    End Try
                    If objC Is Nothing Then
                        MessageBox.Show("Not able to start SOLIDWORKS 2018. If it is installed, please run the SOLIDWORKS Repair Utility. Otherwise select a different version in the options.", "GearTrax", MessageBoxButtons.OK)
                    End If
                Case Options.SWVersion.SOLIDWORKS2017
                    Try
                        objC = CreateObject("SldWorks.Application.25")
                    Catch
                    End Try
                    If objC Is Nothing Then
                        MessageBox.Show("Not able to start SOLIDWORKS 2017. If it is installed, please run the SOLIDWORKS Repair Utility. Otherwise select a different version in the options.", "GearTrax", MessageBoxButtons.OK)
                    End If
                Case Options.SWVersion.SOLIDWORKS2016
                    Try
                        objC = CreateObject("SldWorks.Application.24")
                    Catch
                    End Try
                    If objC Is Nothing Then
                        MessageBox.Show("Not able to start SOLIDWORKS 2016. If it is installed, please run the SOLIDWORKS Repair Utility. Otherwise select a different version in the options.", "GearTrax", MessageBoxButtons.OK)
                    End If
                Case Options.SWVersion.SolidWorks2015
                    Try
                        objC = CreateObject("SldWorks.Application.23")
                    Catch
                    End Try
                    If objC Is Nothing Then
                        MessageBox.Show("Not able to start SOLIDWORKS 2015. If it is installed, please run the SOLIDWORKS Repair Utility. Otherwise select a different version in the options.", "GearTrax", MessageBoxButtons.OK)
                    End If
                Case Options.SWVersion.SolidWorks2014
                    Try
                        objC = CreateObject("SldWorks.Application.22")
                    Catch
                    End Try
                Case Options.SWVersion.SolidWorks2013
                    Try
                        objC = CreateObject("SldWorks.Application.21")
                    Catch
                    End Try
                Case Options.SWVersion.SolidWorks2012
                    Try
                        objC = CreateObject("SldWorks.Application.20")
                    Catch
                    End Try
                Case Options.SWVersion.SolidWorks2011
                    Try
                        objC = CreateObject("SldWorks.Application.19")
                    Catch
                    End Try
                Case Options.SWVersion.SolidWorks2010
                    Try
                        objC = CreateObject("SldWorks.Application.18")
                    Catch
                    End Try
                Case Options.SWVersion.SolidWorks2009
                    Try
                        objC = CreateObject("SldWorks.Application.17")
                    Catch
                    End Try
                Case Options.SWVersion.SolidWorks2008
                    Try
                        objC = CreateObject("Sldworks.application.16")
                    Catch
                    End Try
                Case Options.SWVersion.SolidWorks2007
                    Try
                        objC = CreateObject("Sldworks.application.15")
                    Catch
                    End Try
                Case Options.SWVersion.SolidWorks2006
                    Try
                        objC = CType(CreateObject("SldWorks.Application.14"), SldWorks.SldWorks)
                    Catch
                    End Try
                ' These choices attempt nothing and leave objC as it was; the CAM host never
                ' reaches here because it returned earlier.
                Case Options.SWVersion.CAMWorks
                Case Options.SWVersion.SolidWorks2005
                Case Options.SWVersion.SolidWorks2004
                Case Options.SWVersion.SolidWorks2003
                Case Options.SWVersion.SolidWorks2002
                Case Options.SWVersion.SolidWorks2001
                Case Options.SWVersion.SolidWorks2000
                Case Options.SWVersion.SolidWorks1999
                Case Options.SWVersion.SolidWorks1998
                Case Options.SWVersion.SolidWorks1997_2
                Case Options.SWVersion.SolidWorks97Plus
                Case Options.SWVersion.SolidWorks97
                Case Options.SWVersion.SolidWorks96
                Case Options.SWVersion.SolidWorks95
            End Select
            ' Errors setting visibility are swallowed, so a handle that rejects the property is
            ' still kept.
            If objC IsNot Nothing Then
                Try
                    objC.Visible = True
                Catch
                End Try
            End If
            ' Cleared even when nothing was obtained, so a reset request applies to one call only.
            objOptions.blnResetWhichCadVersion = False
        End If

        ' Last resort for every path that reaches here with no handle, including a
        ' version-specific start that already failed and was reported. It attaches to any running
        ' instance, or else launches whichever version the unsuffixed ProgID is registered to.
        If objC Is Nothing Then
            Try
                objC = GetObject(, "Sldworks.application")
            Catch
            End Try
            If objC Is Nothing Then
                Try
                    objC = CreateObject("Sldworks.application")
                Catch
                End Try
            End If
        End If

        If objC IsNot Nothing Then
            Try
                ' Compatibility gate: the first two characters of the revision string are read as
                ' a number and must not exceed this assembly's minor version. For a revision
                ' "31.1.0", Val gives 31, so minor version 30 rejects it and 31 or higher accepts
                ' it. Val reads only leading digits, so a non-numeric prefix gives 0 and passes.
                If Val(Left(objC.RevisionNumber, 2)) > My.Application.Info.Version.Minor Then
                    MessageBox.Show("This version of GearTrax is not compatible with this version of SOLIDWORKS." & Chr(13) & "Please check our web site (www.gear-design-tools.example) for newer version of GearTrax", "GearTrax", MessageBoxButtons.OK)
                    ' Clearing the static handle makes the next call search again instead of
                    ' reusing the rejected instance.
                    objC = Nothing
                    Return Nothing
                Else
                    Return objC
                End If
            Catch er As Exception
                ' Any exception while reading the revision discards the handle, so the next call
                ' reconnects from scratch.
                objC = Nothing
                Return Nothing
            End Try
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Returns 0.0254 divided by the late-bound inch value of objC. An inch value of 1 gives
    ''' 0.0254, and a value of 0.0254 gives 1.
    ''' </summary>
    Public Function GetCadScaling(ByVal objC As Object) As Double
        Try
            ' Uses the module-level objCAD, not the parameter. Errors are ignored, for example
            ' when there is no active document, so the scaling is still computed.
            objCAD.ActiveDoc.ActiveView.FrameState = 1
        Catch er As Exception
        End Try

        GetCadScaling = 0.0254 / objC.inch
    End Function
    ''' <summary>
    ''' Always reports True. Any result from the late-bound CloseDoc is discarded, and any exception
    ''' it raises reaches the caller.
    ''' </summary>
    Public Function CloseCadDoc(ByVal objCad As Object, ByVal strName As String) As Boolean
        objCad.CloseDoc(strName)
        Return True
    End Function
    ''' <summary>
    ''' Opens a new part from the part template, like StartNewAssembly, and reads its plane names.
    ''' Nothing when no part can be opened; the caller reports that and sets the part's units.
    ''' </summary>
    Public Function StartNewPart(ByVal objCAD As SldWorks.SldWorks, myUnits As String) As Object
        Dim strTempFileName As String = objOptions.strTemplateFilePart

        ' Only a non-empty template path is checked for existence; an empty option goes straight
        ' to the application's default part template.
        If strTempFileName = "" Then
            strTempFileName = objCAD.GetDocumentTemplate(swDocumentTypes_e.swDocPART, "", 0, 0, 0)
        ElseIf Not DetermineIfFileExists(strTempFileName) Then
            MessageBox.Show("Can not find user specified template, attempting to use default template.", "GearTrax", MessageBoxButtons.OK)
            strTempFileName = objCAD.GetDocumentTemplate(swDocumentTypes_e.swDocPART, "", 0, 0, 0)
        End If

        ' The other NewDocument arguments are passed as 0. A Nothing result is returned as is, and
        ' plane naming is skipped.
        Dim objPart As Object = objCAD.NewDocument(strTempFileName, 0, 0, 0)
        If objPart IsNot Nothing Then SetPlaneNames(objPart, False)
        Return objPart
    End Function
    Public Function StartNewAssembly(ByVal objCAD As SldWorks.SldWorks, myUnits As String) As Object
        Dim strTempFileName As String = "", strNewName As String = ""
        Dim blnIsAnAssembly As Boolean = False

        ' Unlike StartNewPart, the existence check below runs on whichever path was picked,
        ' including the default. So a missing default still shows the user-template message and
        ' then asks for the default again.
        If objOptions.strTemplateFileAssembly = "" Then
            strTempFileName = objCAD.GetDocumentTemplate(swDocumentTypes_e.swDocASSEMBLY, "", 0, 0, 0)
        Else
            strTempFileName = objOptions.strTemplateFileAssembly
        End If

        If Not DetermineIfFileExists(strTempFileName) Then
            MessageBox.Show("Can not find user specified template, attempting to use default template.", "GearTrax", MessageBoxButtons.OK)
            strTempFileName = objCAD.GetDocumentTemplate(swDocumentTypes_e.swDocASSEMBLY, "", 0, 0, 0)
        End If

        Dim objAssy As Object

        objAssy = objCAD.NewDocument(strTempFileName, 0, 0, 0)

        ' A template that is missing or invalid shows up here as a Nothing document; the message
        ' names the path that was actually tried.
        If objAssy Is Nothing Then
            MessageBox.Show("A new assembly could not be started.  " & strTempFileName & " is an invalid assembly template for this version of SOLIDWORKS.", "GearTrax", MessageBoxButtons.OK)
            Return Nothing
        End If

        ' The comparison ignores case, so "in" and "IN" both select inch-pound-second. Any other
        ' value, including an empty string, selects millimetre-gram-second.
        If UCase(myUnits) = "IN" Then
            objAssy.Extension.SetUserPreferenceInteger(swUserPreferenceIntegerValue_e.swUnitSystem, 0, swUnitSystem_e.swUnitSystem_IPS)
        Else
            objAssy.Extension.SetUserPreferenceInteger(swUserPreferenceIntegerValue_e.swUnitSystem, 0, swUnitSystem_e.swUnitSystem_MMGS)
        End If
        ' The rebuild comes after the unit preference is set and before the planes are renamed.
        objAssy.EditRebuild3()
        ' Same frame-state setting that GetCadScaling applies, but without a guard here. A failure
        ' on the active view throws to the caller after the assembly has already been created.
        objCAD.ActiveDoc.ActiveView.FrameState = 1

        If objAssy IsNot Nothing Then
            ' Passes True where StartNewPart passes False for the same call.
            SetPlaneNames(objAssy, True)
        End If
        Return objAssy
    End Function
End Module
