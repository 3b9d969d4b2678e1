' Links an edit form to the part open in the CAD session and sets up editors for spur/helical
' gears, bevel pairs and external and internal splines. On load the form names the assembly
' positions after the edit gears, then calls LinkToCAD. LinkToCAD reads the part's configurations
' and custom properties, builds the matching gear or spline object, and enables and selects one of
' four tab pages. For bevel parts the form swaps the shared assembly and active position for its
' own bevel edit assembly, keeping the old ones in held fields that the closing handler restores.
' The combo boxes are refilled from enums after each link.
Partial Public Class frmCadEditModelsGTX
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the shared recalculation, then flags each of the five edit objects (spur, both splines,
    ''' both bevels) so they recalculate as well.
    ''' </summary>
    Private Sub RecalculateALL_Edit()
        RecalculateALL()
        mySpurRevising.Recalculate = True
        mySplineEXT.Recalculate = True
        mySplineINT.Recalculate = True
        myBevelEdit01.Recalculate = True
        myBevelEdit02.Recalculate = True
    End Sub


    Private Sub btnSpurLink_Click(sender As Object, e As EventArgs) Handles btnSpurLink.Click
        LinkToCAD()
    End Sub


    Private Sub frmCadEditModelsGTX_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only the multi-configuration Bevel branch of LinkToCAD enables tab page 1, and that
        ' branch is where the shared assembly and active position are swapped out. This check puts
        ' them back before the gear collection and tabs are rebuilt.
        If tabEdit.TabPages(1).Enabled = True Then
            objAssemblyGearTeq = myHoldEditAssy
            objActivePosition = myAPHold
        End If

        frmGearTrax.colGearsRedo()
        DefaultGTX.UpdateTABs()
    End Sub

    Private Sub frmCadEditModelsGTX_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' These names are set before LinkToCAD, so the positions already carry the edit gears'
        ' names when the bevel branch adds them to the edit assembly.
        myAP.strComponentName = mySpurRevising.strName

        myAPbevel01.strComponentName = myBevelEdit01.strName
        myAPbevel02.strComponentName = myBevelEdit02.strName
        ' The second bevel position is mated to the first by name.
        myAPbevel02.strMate = myAPbevel01.strName

        LinkToCAD()

        grdEditSpur.SelectedObject = mySpurRevising
        ' Records the spur's crowning type as it stands after linking.
        enmCrowningHold = mySpurRevising.Crowning_Type

    End Sub

    Private Sub LinkToCAD()
        Dim blnGood As Boolean = True
        blnLegacy = False
        Dim intPos As Short
        Dim strProductType As String
        Dim strSplineType As String
        Dim vCNames As Object

        ' If there is no CAD application or no active document, the text boxes are blanked and
        ' nothing else runs, including the combo box loading at the end.
        objCAD = GetCAD()

        If objCAD Is Nothing Then
            BlankTextBoxes()
            Exit Sub
        End If

        objCadDOC = objCAD.ActiveDoc

        If objCadDOC Is Nothing Then
            BlankTextBoxes()
            Exit Sub
        End If

        intPos = 0

        ' Only part documents are examined. Any other document type skips straight to the combo
        ' box loading and text box update, and the tab pages keep whatever enabled state they had.
        If TypeOf objCadDOC Is SldWorks.PartDoc Then
            objCadEditPart = objCadDOC
            strActivePartName = objCadEditPart.GetPathName

            vCNames = objCadEditPart.GetConfigurationNames()
            ' All four tabs start disabled so that only the tab for the product type found below
            ' ends up enabled. If no configuration matches, every tab stays disabled.
            tabEdit.TabPages(0).Enabled = False
            tabEdit.TabPages(1).Enabled = False
            tabEdit.TabPages(2).Enabled = False
            tabEdit.TabPages(3).Enabled = False
            Dim strConfigName As String

            ' A part with more than one configuration, or none reported, is read by configuration
            ' name. A part with zero or one configuration falls to the legacy branch. For example,
            ' configurations {"Default","SpurGear"} take this branch, and only "SpurGear" is
            ' inspected.
            If vCNames Is Nothing OrElse vCNames.length > 1 Then
                If vCNames IsNot Nothing Then
                    For Each strConfigName In vCNames
                        intPos += 1

                        ' Only configurations with these three names are read. The first one whose
                        ' ProductType matches a case wins, because each case ends with Exit For.
                        Select Case strConfigName
                            Case Is = "SpurPinion", "SpurGear", "GearTrax"

                                strProductType = strCustomInfo(objCadEditPart, strConfigName, False, "ProductType")
                                strInternalIDEdit = strCustomInfo(objCadEditPart, strConfigName, False, "InternalID")

                                Select Case strProductType
                                    Case Is = "Spur/Helical"
                                        txtSpurActivePart.Text = strConfigName
                                        CreateNewSpurFromCAD(objCadEditPart, strConfigName)

                                        tabEdit.TabPages(0).Enabled = True
                                        tabEdit.SelectedIndex = 0

                                        btnUpdateAll.Enabled = True
                                        Exit For


                                    Case Is = "Bevel"

                                        txtBevelActivePart.Text = strConfigName

                                        CreateNewBevel(objCadEditPart, strConfigName)

                                        tabEdit.TabPages(1).Enabled = True
                                        tabEdit.SelectedIndex = 1

                                        ' The swap happens only when the shared assembly isn't
                                        ' already the bevel edit assembly. Because of this,
                                        ' linking again with the button does not add the same
                                        ' positions, components and gears a second time. The
                                        ' previous assembly and active position are kept in the
                                        ' held fields for the closing handler.
                                        If objAssemblyGearTeq IsNot myBevelEditAssy Then
                                        myAPHold = objActivePosition
                                        objActivePosition = myAPbevel02


                                        myBevelEditAssy.colAssyPositions.Add(myAPbevel01, , , )
                                        myBevelEditAssy.colAssyPositions.Add(myAPbevel02, , , )


                                        myBevelEditAssy.colAssyComponents.Add(myBevelEdit01, , , )
                                        myBevelEditAssy.colAssyComponents.Add(myBevelEdit02, , , )

                                        myBevelEditAssy.strFullAssyName = "BevelEditAssembly01"


                                        myHoldEditAssy = objAssemblyGearTeq
                                        objAssemblyGearTeq = myBevelEditAssy

                                        colGears.Add(myBevelEdit01, , , )
                                        colGears.Add(myBevelEdit02, , , )
                                        End If


                                        ' Runs on every bevel link, including repeats, and pairs
                                        ' the two edit gears on the second position.
                                        myAPbevel02.SetBevelPairProperties(myBevelEdit01, myBevelEdit02)

                                        btnUpdateAll.Enabled = True
                                        Exit For



                                    Case Is = "SplineExternal"
                                        txtSplineEXTActivePart.Text = strConfigName
                                        CreateNewSplineEXTFromCustomProperties(objCadEditPart, strConfigName)

                                        tabEdit.TabPages(2).Enabled = True
                                        tabEdit.SelectedIndex = 2

                                        btnUpdateAll.Enabled = True
                                        Exit For

                                    Case Is = "SplineInternal"
                                        txtSplineINTActivePart.Text = strConfigName
                                        CreateNewSplineINTFromCustomProperties(objCadEditPart, strConfigName)

                                        tabEdit.TabPages(3).Enabled = True
                                        tabEdit.SelectedIndex = 3

                                        btnUpdateAll.Enabled = True
                                        Exit For


                                End Select

                        End Select

                    Next
                Else
                    MessageBox.Show("Configurations could not be found.  Please save the part file and try again.", "GearTrax", MessageBoxButtons.OK)
                End If

            Else
                ' Legacy parts read custom properties through RetStrCustomInfo rather than per
                ' configuration. The single configuration name, or an empty string when the part
                ' has none, is still passed to the builders.
                blnLegacy = True
                strConfigName = ""

                If vCNames.length > 0 Then
                    If vCNames IsNot Nothing Then
                        strConfigName = vCNames(0)
                    End If
                End If

                strProductType = RetStrCustomInfo("ProductType")

                Select Case strProductType
                    Case Is = "Spur/Helical"
                        CreateNewSpurFromCAD(objCadEditPart, strConfigName)

                        tabEdit.TabPages(0).Enabled = True
                        tabEdit.SelectedIndex = 0

                        btnUpdateAll.Enabled = True

                    Case Is = "Spline"

                        strSplineType = RetStrCustomInfo("SplineType")
                        ' Any SplineType other than "External", including an empty one, is built
                        ' as an internal spline.
                        If strSplineType = "External" Then
                            CreateNewSplineEXTFromCustomProperties(objCadEditPart, strConfigName)

                            tabEdit.TabPages(2).Enabled = True
                            tabEdit.SelectedIndex = 2
                        Else
                            CreateNewSplineINTFromCustomProperties(objCadEditPart, strConfigName)

                            tabEdit.TabPages(3).Enabled = True
                            tabEdit.SelectedIndex = 3
                        End If

                        btnUpdateAll.Enabled = True

                    ' Legacy bevel parts are only displayed. Tab page 1 is selected but stays
                    ' disabled and no bevel object is built, so the closing handler does not
                    ' restore the held assembly.
                    Case Is = "Bevel Gears"

                        tabEdit.SelectedIndex = 1

                        txtBevelActivePart.Text = "Legacy GearTrax - cannot update"

                End Select

            End If

        End If

        ' These loaders and the text box update run on every path that reaches this point,
        ' including non-part documents and parts where no configuration matched.
        LoadSpurComboBoxes()
        LoadBevelComboBoxes()
        LoadSplineEXTComboBoxes()
        LoadSplineINTComboBoxes()

        UpdateTextBoxesRevised()

    End Sub

    ''' <summary>
    ''' Clears each external-spline combo first so repeated links don't duplicate items. It then
    ''' lists every value of the standard, root-and-fit and external manufacturing-method enums, in
    ''' the order Enum.GetValues returns them, and finishes with LoadSplineEXTComboBoxesVariable.
    ''' </summary>
    Private Sub LoadSplineEXTComboBoxes()

        Dim enmStandard As SplineInherit.InternationalStandard
        Dim enmRootAndFit As SplineInherit.RootAndFit
        Dim enmManufacturing As SplineExternal.ManufacturingMethod

        Call cboSplineEXTStandardRevised.Items.Clear()
        Call cboSplineEXTRootAndFitRevised.Items.Clear()
        Call cboSplineEXTManufacturingMethodDINRevised.Items.Clear()

        For Each enmStandard In [Enum].GetValues(GetType(SplineInherit.InternationalStandard))
            cboSplineEXTStandardRevised.Items.Add(enmStandard)
        Next

        For Each enmRootAndFit In [Enum].GetValues(GetType(SplineInherit.RootAndFit))
            cboSplineEXTRootAndFitRevised.Items.Add(enmRootAndFit)
        Next

        For Each enmManufacturing In [Enum].GetValues(GetType(SplineExternal.ManufacturingMethod))
            cboSplineEXTManufacturingMethodDINRevised.Items.Add(enmManufacturing)
        Next

        LoadSplineEXTComboBoxesVariable()

    End Sub

    ''' <summary>
    ''' Mirrors the external loader for the internal-spline combos, using the internal
    ''' manufacturing-method enum, and ends with LoadSplineINTComboBoxesVariable.
    ''' </summary>
    Private Sub LoadSplineINTComboBoxes()

        Dim enmStandard As SplineInherit.InternationalStandard
        Dim enmRootAndFit As SplineInherit.RootAndFit
        Dim enmManufacturing As SplineInternal.ManufacturingMethod

        Call cboSplineINTStandardRevised.Items.Clear()
        Call cboSplineINTRootAndFitRevised.Items.Clear()
        Call cboSplineINTManufacturingMethodDINRevised.Items.Clear()

        For Each enmStandard In [Enum].GetValues(GetType(SplineInherit.InternationalStandard))
            cboSplineINTStandardRevised.Items.Add(enmStandard)
        Next

        For Each enmRootAndFit In [Enum].GetValues(GetType(SplineInherit.RootAndFit))
            cboSplineINTRootAndFitRevised.Items.Add(enmRootAndFit)
        Next

        For Each enmManufacturing In [Enum].GetValues(GetType(SplineInternal.ManufacturingMethod))
            cboSplineINTManufacturingMethodDINRevised.Items.Add(enmManufacturing)
        Next

        LoadSplineINTComboBoxesVariable()

    End Sub

End Class
