Imports SldWorks
Imports SwConst

Partial Module CadRoutines

#Region "Private/Public Local and CAD Parameters"

#End Region

#Region " MATES "

#Region " CONSTRAINTS "

    Private Sub ConstraintTangentCI(objPart As Object, objSketchAI As Object, objEntity1 As Object, objEntity2 As Object)
        'Use Late binding and verify components are proper objects (not numbers)

        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub

        ' Clearing first stops earlier selections from joining the relation. Select(True) appends,
        ' so exactly these two entities are selected when the relation is added.
        objPart.ClearSelection()
        objEntity1.Select(True)
        objEntity2.Select(True)
        objPart.SketchAddConstraints("sgTANGENT")
        objPart.ClearSelection()

    End Sub
    ''
    ''
    Public Sub ConstraintConcentricCI(objPart As Object, mySketch As Object, objEntity1 As Object, objEntity2 As Object, blnEntity2IsCircle As Boolean)
        'Use Late binding and verify components are proper objects (not numbers)

        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub

        ' Any failure here is swallowed, so a rejected concentric relation leaves the sketch
        ' unchanged and the caller is not told. The other constraint subs let exceptions reach the
        ' caller.
        Try

            objPart.ClearSelection()
            objEntity1.Select(True)
            objEntity2.Select(True)

            objPart.SketchAddConstraints("sgCONCENTRIC")
            objPart.ClearSelection()
        Catch ex As Exception

        End Try

    End Sub
    ''
    Private Sub ConstraintPerpendicularCI(objPart As Object, objSketchAI As Object, objEntity1 As Object, objEntity2 As Object)
        'Use Late binding and verify components are proper objects (not numbers)

        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub

        objPart.ClearSelection()
        objEntity1.Select(True)
        objEntity2.Select(True)
        objPart.SketchAddConstraints("sgPERPENDICULAR")
        objPart.ClearSelection()

    End Sub
    Private Sub ConstraintMiddleCI(objPart As Object, objSketchAI As Object, objEntity1 As Object, objEntity2 As Object)
        'Use Late binding and verify components are proper objects (not numbers)

        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub

        objPart.ClearSelection()
        objEntity1.Select(True)
        objEntity2.Select(True)
        objPart.SketchAddConstraints("sgATMIDDLE")
        objPart.ClearSelection()

    End Sub
    Private Sub ConstraintPierceCI(objPart As Object, objSketchAI As Object, objEntity1 As Object, objEntity2 As Object)
        'Use Late binding and verify components are proper objects (not numbers)

        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub


        objPart.ClearSelection()
        objEntity1.Select(True)
        objEntity2.Select(True)
        objPart.SketchAddConstraints("sgATPIERCE")
        objPart.ClearSelection()


    End Sub

    ''' <summary>
    ''' One-entity relations (Fixed, Horizontal, Vertical) and two-entity relations (Coincident, Equal,
    ''' Parallel, Colinear), added like the ones above.
    ''' </summary>
    Private Sub ConstraintFixedCI(objPart As Object, objSketchAI As Object, objEntity1 As Object)
        ConstraintCI(objPart, "sgFIXED", objEntity1)
    End Sub
    Private Sub ConstraintHorizontalCI(objPart As Object, objSketchAI As Object, objEntity1 As Object)
        ConstraintCI(objPart, "sgHORIZONTAL2D", objEntity1)
    End Sub
    Private Sub ConstraintVerticalCI(objPart As Object, objSketchAI As Object, objEntity1 As Object)
        ConstraintCI(objPart, "sgVERTICAL2D", objEntity1)
    End Sub
    Private Sub ConstraintCoincidentCI(objPart As Object, objSketchAI As Object, objEntity1 As Object, objEntity2 As Object)
        If objEntity2 Is Nothing Then Exit Sub
        ConstraintCI(objPart, "sgCOINCIDENT", objEntity1, objEntity2)
    End Sub
    Private Sub ConstraintEqualCI(objPart As Object, objSketchAI As Object, objEntity1 As Object, objEntity2 As Object)
        If objEntity2 Is Nothing Then Exit Sub
        ConstraintCI(objPart, "sgSAMELENGTH", objEntity1, objEntity2)
    End Sub
    Private Sub ConstraintParallelCI(objPart As Object, objSketchAI As Object, objEntity1 As Object, objEntity2 As Object)
        If objEntity2 Is Nothing Then Exit Sub
        ConstraintCI(objPart, "sgPARALLEL", objEntity1, objEntity2)
    End Sub
    Private Sub ConstraintColinearCI(objPart As Object, objSketchAI As Object, objEntity1 As Object, objEntity2 As Object)
        If objEntity2 Is Nothing Then Exit Sub
        ConstraintCI(objPart, "sgCOLINEAR", objEntity1, objEntity2)
    End Sub
    Private Sub ConstraintCI(objPart As Object, strRelation As String, objEntity1 As Object, Optional objEntity2 As Object = Nothing)
        'Use Late binding and verify components are proper objects (not numbers)

        If objEntity1 Is Nothing Then Exit Sub

        objPart.ClearSelection()
        objEntity1.Select(True)
        If objEntity2 IsNot Nothing Then objEntity2.Select(True)
        objPart.SketchAddConstraints(strRelation)
        objPart.ClearSelection()

    End Sub

#End Region

#Region " DIMENSIONING "

    Public Sub ciAddDimensionAtAngle(objPart As Object, mySketch As Object, objEntity1 As Object, objEntity2 As Object, blnEntity2IsLine As Boolean, X As Double, Y As Double, Z As Double, strName As String)
        'Use Late binding and verify components are proper objects (not numbers)

        If objEntity1 Is Nothing Then Exit Sub
        If objEntity2 Is Nothing Then Exit Sub


        Dim objDimension As Object = Nothing
        objPart.ClearSelection()
        objEntity1.Select(True)
        objEntity2.Select(True)
        ' If the dimension cannot be created, objDimension stays Nothing and the rename below does
        ' nothing.
        Try
            objDimension = objPart.AddDimension2(X, Y, Z)
        Catch ex As Exception

        End Try

        ciChangeDimensionName(objDimension, strName)
        objPart.ClearSelection()

    End Sub
    ''
    Public Sub ciAddDimensionTwoLineAngle(objPart As Object, mySketch As Object, objEntity1 As Object, objEntity2 As Object, X As Double, Y As Double, Z As Double, strName As String)
        'Use Late binding and verify components are proper objects (not numbers)

        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub

        Dim objDimension As Object = Nothing
        objPart.ClearSelection()
        objEntity1.Select(True)
        objEntity2.Select(True)
        Try
            objDimension = objPart.AddDimension2(X, Y, Z)
        Catch ex As Exception

        End Try

        ciChangeDimensionName(objDimension, strName)
        objPart.ClearSelection()

    End Sub
    ''
    Public Sub ciAddDiameterDimension(objPart As Object,
                                      mySketch As Object,
                                      objEntity1 As Object,
                                      X As Double,
                                      Y As Double,
                                      Z As Double,
                                      strName As String)
        'Use Late binding and verify components are proper objects (not numbers)

        If objEntity1 Is Nothing Then Exit Sub

        Dim objDimension As Object = Nothing

        objPart.ClearSelection()
        objEntity1.Select(True)

        Try
            objDimension = objPart.AddDiameterDimension2(X, Y, Z)
        Catch ex As Exception

        End Try

        ciChangeDimensionName(objDimension, strName)
        objPart.ClearSelection()

    End Sub
    ''
    Public Sub ciAddHorizontalDimension(objPart As Object, mySketch As Object, objEntity1 As Object, objEntity2 As Object, blnEntity2IsLine As Boolean, X As Double, Y As Double, z As Double, strName As String)
        'Use Late binding and verify components are proper objects (not numbers)

        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub

        Dim objDimension As Object = Nothing
        objPart.ClearSelection()
        objEntity1.Select(True)
        objEntity2.Select(True)
        Try
            objDimension = objPart.AddHorizontalDimension2(X, Y, z)
        Catch ex As Exception

        End Try

        ciChangeDimensionName(objDimension, strName)
        objPart.ClearSelection()

    End Sub
    Public Sub ciAddFreeLengthHorizontalDimension(objPart As Object, mySketch As Object, objEntity As Object, X As Double, Y As Double, z As Double, strName As String)
        'Use Late binding and verify components are proper objects (not numbers)

        If objEntity Is Nothing Then Exit Sub

        Dim objDimension As Object = Nothing
        objPart.ClearSelection()
        objEntity.Select(True)
        Try
            objDimension = objPart.AddHorizontalDimension2(X, Y, z)
        Catch ex As Exception

        End Try

        ciChangeDimensionName(objDimension, strName)
        objPart.ClearSelection()

    End Sub
    Public Sub ciAddVerticalDimension(objPart As Object, mySketch As Object, objEntity1 As Object, objEntity2 As Object, blnEntity2IsLine As Boolean, X As Double, Y As Double, z As Double, strName As String)
        'Use Late binding and verify components are proper objects (not numbers)

        If objEntity1 Is Nothing Or objEntity2 Is Nothing Then Exit Sub

        Dim objDimension As Object = Nothing
        objPart.ClearSelection()
        objEntity1.Select(True)
        objEntity2.Select(True)
        Try
            objDimension = objPart.AddVerticalDimension2(X, Y, z)
        Catch ex As Exception

        End Try

        ciChangeDimensionName(objDimension, strName)
        objPart.ClearSelection()

    End Sub
    Public Sub ciAddFreeLengthVerticalDimension(objPart As Object, mySketch As Object, objEntity As Object, X As Double, Y As Double, z As Double, strName As String)
        'Use Late binding and verify components are proper objects (not numbers)

        If objEntity Is Nothing Then Exit Sub

        Dim objDimension As Object = Nothing
        objPart.ClearSelection()
        objEntity.Select(True)
        Try
            objDimension = objPart.AddVerticalDimension2(X, Y, z)
        Catch ex As Exception

        End Try

        ciChangeDimensionName(objDimension, strName)
        objPart.ClearSelection()

    End Sub
    ''
    Public Sub ciChangeDimensionName(objDimension As Object, strName As String)

        ' Naming is skipped for an empty name or a missing dimension.
        If Not strName = "" And Not objDimension Is Nothing Then
            ' Any error while setting the name is ignored. The dimension keeps its default name.
            On Error GoTo ErrReturn
            objDimension.GetAnnotation.SetName(strName)
        End If
        Exit Sub

ErrReturn:
        On Error GoTo 0

    End Sub

#End Region

    Public Function MateCoincident(
        ByVal objPart As Object,
        ByVal objAssy As Object,
        ByVal strAssyName As String,
        strPlaneName1 As String,
        strPlaneName2 As String,
        ByVal dblDistance As Double,
        ByRef Pass As Boolean) As Object

        Dim bln As Boolean

        ' Clearing first keeps leftover selections from joining the mate.
        objPart.ClearSelection2(True)
        'Select Entity from componentr
        'Part1 is the Assembly (Allways the Active Sketch Plane)
        'Part2 is the component
        bln = objPart.Extension.SelectByID2(strPlaneName1 & "@" & strAssyName, "PLANE", 0, 0, 0, True, 1, Nothing, 0)
        ' The second plane is appended with mark 1, like the first. Both names are qualified with
        ' the same assembly name.
        bln = objPart.Extension.SelectByID2(strPlaneName2 & "@" & strAssyName, "PLANE", 0, 0, 0, True, 1, Nothing, 0)


        Dim longError As Long

        ' A zero distance gives a coincident mate. Any other value gives a distance mate, with
        ' dblDistance passed as the offset.
        If dblDistance = 0 Then
            ' 0.5235987755983 equals pi/6 radians, which is 30 degrees.
            Return objAssy.AddMate2(swMateType_e.swMateCOINCIDENT, 0, False, 0, 0, 0, 1, 1, 0, 0.5235987755983, 0.5235987755983, longError)
        Else
            Return objAssy.AddMate2(swMateType_e.swMateDISTANCE, 0, False, dblDistance, dblDistance, dblDistance, 1, 1, 0, 0.5235987755983, 0.5235987755983, longError)
        End If

    End Function

#Region " SAVE AND REBUILD STATUS "


    ''' <summary>
    ''' Saves the user's two prompting preferences into module fields and then switches both off, so
    ''' building geometry does not stop for dimension input or sketch-mode checks. The saved values
    ''' are what a reset has to restore.
    ''' </summary>
    Public Sub SaveStates(objCAD As Object, objCadPart As Object, ByRef Pass As Boolean)

        Try
            'GET USER PREFERENCE FOR INPUT DIMENSION VALUE ON CREATE... SAVE FOR RESET ON END OF SESSION
            m_blnInputDim = objCAD.GetUserPreferenceToggle(swUserPreferenceToggle_e.swInputDimValOnCreate)
            'SET USER PREFERENCE FOR (INPUT DIMENSION VALUE ON CREATE... TO FALSE /NO_PROMPT)
            objCAD.SetUserPreferenceToggle(swUserPreferenceToggle_e.swInputDimValOnCreate, False)
            'SET FULLY CONSTRAINDED SKETCH OPTION FALSE
            m_blnFullyConstrainedSketchMode = objCAD.GetUserPreferenceToggle(swUserPreferenceToggle_e.swFullyConstrainedSketchMode)

            objCAD.SetUserPreferenceToggle(swUserPreferenceToggle_e.swFullyConstrainedSketchMode, False)
            ' CommandInProgress is set only when swRevisionNumber reports a revision above 14.
            ' Lower revisions skip this step.
            If swRevisionNumber(objCAD) > 14 Then
                objCAD.CommandInProgress = True
            End If
            ' Pass is False only when no part is given. If an earlier preference call throws, the
            ' Catch leaves Pass at whatever value the caller passed in.
            If objCadPart Is Nothing Then
                Pass = False
            Else
                ' SetAddToDB(True) makes sketch entities go straight into the model, without
                ' snapping or inferring relations to nearby geometry.
                objCadPart.SetAddToDB(True)
                Pass = True
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''
    ''' <summary>
    ''' Puts back the two preferences SaveStates switched off and ends the command and the direct
    ''' entry SaveStates started. Errors are ignored as in SaveStates.
    ''' </summary>
    Public Sub RestoreStates(objCAD As Object, objCadPart As Object)
        Try
            objCAD.SetUserPreferenceToggle(swUserPreferenceToggle_e.swInputDimValOnCreate, m_blnInputDim)
            objCAD.SetUserPreferenceToggle(swUserPreferenceToggle_e.swFullyConstrainedSketchMode, m_blnFullyConstrainedSketchMode)
            If swRevisionNumber(objCAD) > 14 Then
                objCAD.CommandInProgress = False
            End If
            If objCadPart IsNot Nothing Then objCadPart.SetAddToDB(False)
        Catch ex As Exception

        End Try
    End Sub
    ''
    Public Sub ReBuildPart(objCAD As Object, objCadPart As Object)
        Try
            Dim Pass As Boolean
            ' The rebuild result is discarded, and any error is swallowed.
            Pass = objCadPart.EditRebuild3
        Catch ex As Exception

        End Try
    End Sub

#End Region

#End Region

End Module
