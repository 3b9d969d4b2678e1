' Builds reference axes and planes in a SolidWorks part or assembly by selecting things and then
' calling an insert method that acts on that selection. Each routine clears the selection, selects
' planes, an axis, the origin or sketch points by name or by object, then inserts the feature.
' Several routines then read back the newest feature with FeatureByPositionReverse(0). Standard
' planes are looked up through strPlane with an index (1, 2 or 3 here). Lengths are multiplied by
' a Scale factor of the kind CadScale returns, and the shared objCAD object sets the frame state
' of the active window's view before selecting.
#Region " Imports "

Imports System.Math
Imports SwConst
Imports SldWorks
Imports SolidWorks.Interop.swpublished
Imports SolidWorks.Interop.SolidEdgeFrameworkSupport
Imports swpublished

#End Region

Partial Module CadRoutines

#Region " Variables "

#End Region

#Region " Name Sub "

    ''' <summary>
    ''' Sets the name only when an object is given and the name is not empty; otherwise the object
    ''' keeps its current name.
    ''' </summary>
    Private Sub SetName(ByVal objSketch As Object , ByVal strName As String)

        If objSketch IsNot Nothing And strName <> "" Then objSketch.name = strName

    End Sub

#End Region

#Region " Create Axis Functions "

    '       BUILD AN AXIS THROUGH MEETING PLANES AT THE WORM BREAKOUT
    Public Function CreateCadAxisAtWorm(ByVal objCadPart As Object, _
                                        ByVal myCenterDist As Double, _
                                        ByVal Scale As Double) As Object
        ' Builds the axis where two planes meet: a new plane offset from plane 2, and plane 1.
        Dim swModelDoc2 As SldWorks.ModelDoc2
        Dim mySelectionMgr As Object
        Dim myFMgr As SldWorks.FeatureManager
        Dim MateReference As Object
        Dim bRet As Boolean


        swModelDoc2 = objCadPart


        '       CLEAR ANY PREVIOUS SELECTIONS
        mySelectionMgr = objCadPart.SelectionManager
        ' Sets the frame state of the active document's view before any selection is made.
        objCAD.ActiveDoc.ActiveView.FrameState = 1
        swModelDoc2.ActivateSelectedFeature()
        swModelDoc2.ClearSelection2(True)
        objCadPart.ClearSelection()

        '       SET FOCUS ON THE REAR PLANE
        bRet = swModelDoc2.Extension.SelectByID2(strPlane(objCadPart, 2), "PLANE", 0, 0, 0, False, 0, Nothing, 0)

        '       INSERT A PLANE REFERENCE GEOMETRY FROM THE PLANE TO CENTER HEIGHT
        myFMgr = swModelDoc2.FeatureManager
        ' The offset is the centre distance times Scale; for example, 50 with a Scale of 0.001
        ' gives 0.05. The first argument is passed unchanged to InsertRefPlane.
        MateReference = myFMgr.InsertRefPlane(8, myCenterDist * Scale, 0, 0, 0, 0)

        '       SET FOCUS ON THE MATE REFERENCE CREATED
        bRet = swModelDoc2.Extension.SelectByID2(MateReference.name, _
                                                  "PLANE", 0, 0, 0, False, 0, Nothing, 0)

        '       CONTINUE SELECTING THE FRONT PLANE
        bRet = swModelDoc2.Extension.SelectByID2(strPlane(objCadPart, 1), _
                                                  "PLANE", 0, 0, 0, _
                                                  True, 0, Nothing, 0)

        '       INSERT AXIS FROM SELECTIONS
        bRet = objCadPart.InsertAxis2(True)
        ' Clears the selection so that later routines start from an empty one.
        objCadPart.ClearSelection2(True)


        ' On success the newest feature is the axis that was just inserted. If InsertAxis2 reports
        ' failure, the function returns Nothing.
        If bRet = True Then
            '           RETURN WORM AXIS IF SUCCEEDED
            Return objCadPart.FeatureByPositionReverse(0)

        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Creates an axis from the part origin and the given plane, with both selected in append mode.
    ''' The result of InsertAxis2 is not checked, so the newest feature is returned either way.
    ''' </summary>
    Public Function CreateCadAxisAt00byObject(ByVal objCadPart As Object, _
                                       ByVal objPlane As Object) As Object
        Dim objOrigin As Object

        Dim swPartDoc As SldWorks.PartDoc = objCadPart

        objCadPart.ClearSelection()


        ' GetOrigin finds the origin; it is selected only after the second clear.
        objOrigin = GetOrigin(swPartDoc)

        objCadPart.ClearSelection()

        objOrigin.Select(True)
        objPlane.Select(True)

        objCadPart.InsertAxis2(True)

        Return objCadPart.FeatureByPositionReverse(0)



    End Function

    ''' <summary>
    ''' Builds the axis where planes 2 and 3 meet, with no offset plane. It returns Nothing when the
    ''' insertion fails.
    ''' </summary>
    Public Function CreateCadAxisAtWormCavityCut2023(ByVal objCadPart As Object, _
                                        ByVal myCenterDist As Double, _
                                        ByVal Scale As Double) As Object
        Dim swModelDoc2 As SldWorks.ModelDoc2
        Dim mySelectionMgr As Object
        Dim bRet As Boolean

        swModelDoc2 = objCadPart

        '       CLEAR ANY PREVIOUS SELECTIONS
        mySelectionMgr = objCadPart.SelectionManager
        objCAD.ActiveDoc.ActiveView.FrameState = 1
        swModelDoc2.ActivateSelectedFeature()
        swModelDoc2.ClearSelection2(True)
        objCadPart.ClearSelection()

        '       SET FOCUS TO INTERSECT OF THE REAR & BACK PLANES
        bRet = swModelDoc2.Extension.SelectByID2(strPlane(objCadPart, 2), _
                                                  "PLANE", 0, 0, 0, False, 0, Nothing, 0)

        bRet = swModelDoc2.Extension.SelectByID2(strPlane(objCadPart, 3), _
                                                  "PLANE", 0, 0, 0, _
                                                  True, 0, Nothing, 0)

        '       INSERT AXIS FROM SELECTIONS
        bRet = objCadPart.InsertAxis2(True)
        objCadPart.ClearSelection2(True)

        If bRet = True Then
            '           RETURN WORM AXIS IF SUCCEEDED
            Return objCadPart.FeatureByPositionReverse(0)

        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Chooses the plane pair from mPlane: Front uses planes 3 and 2, Top uses 3 and 1, Right uses
    ''' 2 and 1. For any other value no planes are selected before InsertAxis2 runs.
    ''' </summary>
    Public Function CreateCadAxisAt00(ByVal objCadPart As Object, _
                                        ByVal mPlane As PartFeaturesALL.PlanesCI) As Object

        objCadPart.ClearSelection()
        If mPlane = PartFeaturesALL.PlanesCI.Front Then
            objCadPart.SelectByID( _
            strPlane(objCadPart, 3), "PLANE", 0, 0, 0)
            objCadPart.AndSelectByID( _
            strPlane(objCadPart, 2), "PLANE", 0, 0, 0)

        ElseIf mPlane = PartFeaturesALL.PlanesCI.Top Then
            objCadPart.SelectByID( _
            strPlane(objCadPart, 3), "PLANE", 0, 0, 0)
            objCadPart.AndSelectByID( _
            strPlane(objCadPart, 1), "PLANE", 0, 0, 0)

        ElseIf mPlane = PartFeaturesALL.PlanesCI.Right Then


            objCadPart.SelectByID( _
            strPlane(objCadPart, 2), "PLANE", 0, 0, 0)
            objCadPart.AndSelectByID( _
            strPlane(objCadPart, 1), "PLANE", 0, 0, 0)

        End If

        objCadPart.InsertAxis2(True)

        ' Returns the newest feature without checking whether the insertion succeeded.
        Return objCadPart.FeatureByPositionReverse(0)

    End Function
#End Region

#Region " Create Plane Functions "

    ''' <summary>
    ''' Works on an assembly and takes the angle already in radians. It selects a standard plane and
    ''' then the named axis, then builds a plane at that angle to them.
    ''' </summary>
    Public Function CreatePlaneAtAngle2(ByVal objCadAssy As Object, ByVal strAxis As String, _
                                      ByVal mPlane As PartFeaturesALL.PlanesCI, _
                                      ByVal dblAngleRadians As Double, _
                                      ByVal DirSE As HelixDirection) As Object
        Dim myResult As Object = Nothing
        Dim mRight As Object = Nothing
        objCadAssy.ClearSelection()

        Dim SwAsm As SldWorks.AssemblyDoc = objCadAssy
        Dim Boo As Object = SwAsm.SelectionManager
        Dim myView As Object


        Dim bRet As Boolean
        Dim bRet1 As Boolean
        myView = objCadAssy.ActiveView


        objCAD.ActiveDoc.ActiveView.FrameState = 1
        SwAsm.ActivateSelectedFeature()

        SwAsm.ClearSelection2(True)

        ' Uses the hash code of the enum value as the plane index passed to strPlane.
        bRet = SwAsm.SelectByID(strPlane(SwAsm, mPlane.GetHashCode), "PLANE", 0, 0, 0)
        ' The second selection is the axis named by strAxis, appended to the plane.
        bRet1 = SwAsm.andSelectByID(strAxis, "AXIS", 0, 0, 0)

        ' A right-hand helix passes False as the second argument of CreatePlaneAtAngle3 and any
        ' other direction passes True, so the direction decides which way the plane turns.
        If DirSE = HelixDirection.Right_Hand Then
            mRight = SwAsm.CreatePlaneAtAngle3(dblAngleRadians, False, False)

        Else
            mRight = SwAsm.CreatePlaneAtAngle3(dblAngleRadians, True, False)
        End If


        If mRight IsNot Nothing Then

            myResult = mRight

        Else

        End If


        ' Returns the created plane, or Nothing if CreatePlaneAtAngle3 returned nothing.
        Return myResult
    End Function

    ''' <summary>
    ''' Works on a part with an angle in degrees and passes its complement in radians. For example,
    ''' 20 gives (90 - 20) × π/180 ≈ 1.2217.
    ''' </summary>
    Public Function CreatePlaneAtAngle(ByVal objCadPart As Object , ByVal objAxis As Object , ByVal mPlane As PartFeaturesALL.PlanesCI ,  _
                                             ByVal dblAngle As Double , ByVal DirSE As HelixDirection) As Object
        Dim mRight As Object = Nothing

        objCadPart.ClearSelection()

        objCadPart.SelectByID(strPlane(objCadPart, mPlane.GetHashCode), "PLANE", 0, 0, 0)

        ' Appends the given axis to the selected plane, so both are used by CreatePlaneAtAngle3.
        objAxis.Select(True)


        If DirSE = HelixDirection.Right_Hand Then
            mRight = objCadPart.CreatePlaneAtAngle3((((90.0 - dblAngle) * (Math.PI / 180))), False, False)

        Else
            mRight = objCadPart.CreatePlaneAtAngle3((((90.0 - dblAngle) * (Math.PI / 180))), True, False)
        End If


        If mRight IsNot Nothing Then

        Else

        End If

        Return mRight

    End Function
    ''' <summary>
    ''' Offsets a plane from the given plane object, names it if a name is given, then hides
    ''' reference geometry. It returns Nothing at once when no plane object is passed.
    ''' </summary>
    Public Function CreatePlaneAtOffset(ByVal objCadPart As Object , ByVal objPlane As Object , ByVal PlaneCI As PartFeaturesALL.PlanesCI , ByVal dblDist As Double , ByVal blnFlipDir As Boolean , strName As String) As Object
        Dim objRight As Object = Nothing

        If objPlane Is Nothing Then Return Nothing
        objCadPart.ClearSelection()
        objPlane.Select(True)

        ' Abs drops the sign of the distance, so -5 and 5 give the same offset; only blnFlipDir
        ' sets the side.
        objRight = objCadPart.CreatePlaneAtOffset3(Abs(dblDist), blnFlipDir, False)

        If objRight IsNot Nothing Then
            If strName <> "" Then objRight.name = strName

            objCadPart.BlankRefGeom()

        End If

        Return objRight
    End Function
    ''' <summary>
    ''' Takes a 3×3 array where each row is one point and the columns are x, y and z. It draws the
    ''' points in a 3D sketch and builds a plane through them.
    ''' </summary>
    Public Function CreatePlaneBy3Points(ByVal objCadPart As Object , ByVal dblPlanePoints As System.Array , ByVal strName As String , ByVal Scale As Double) As Object
        frmGearTrax.DrawStatusText("Creating 3 point plane")
        Dim blnOK(2) As Boolean
        Dim swPoint(2) As SldWorks.SketchPoint

        Dim mySelectData As SldWorks.SelectData
        Dim mySelectionMgr As SldWorks.SelectionMgr
        Dim x As Double , y As Double , z As Double
        Dim cnt As Short
        If objCadPart Is Nothing Then
            ' Shows a message and returns Nothing when no part document is passed.
            MessageBox.Show("There Is Not a part document open in SOLIDWORKS to add the tooth cut.", "GearTrax", MessageBoxButtons.OK)
            Return Nothing
        End If

        '       CREATE SELECTION DATA OBJECT
        mySelectionMgr = objCadPart.SelectionManager
        mySelectData = mySelectionMgr.CreateSelectData()

        '       START INSERTING 3D SKETCH POINTS IN THE PART
        objCadPart.Insert3DSketch2(True)
        ' With SetAddToDB on, the points are placed at exactly the given coordinates.
        objCadPart.SetAddToDB(True)

        For cnt = 0 To 2
            '           DEFINE THE X, Y AND Z COORDS
            x = dblPlanePoints(cnt, 0) * Scale
            ' Keeps x and negates y and z, all scaled. For example, the row (10, 20, 30) with a
            ' Scale of 0.001 becomes (0.01, -0.02, -0.03).
            y = -dblPlanePoints(cnt, 1) * Scale
            z = -dblPlanePoints(cnt, 2) * Scale

            '           CREATE THE POINT AND ADD TO ARRAY
            swPoint(cnt) = objCadPart.CreatePoint2(x, y, z)
        Next

        '       EXIT 3D SKETCH MODE
        objCadPart.Insert3DSketch2(True)
        objCadPart.ClearSelection2(True)

        '       SELECT THE 3 POINTS
        If swPoint(0) IsNot Nothing Then blnOK(0) = swPoint(0).Select4(True, mySelectData)
        If swPoint(1) IsNot Nothing Then blnOK(1) = swPoint(1).Select4(True, mySelectData)
        If swPoint(2) IsNot Nothing Then blnOK(2) = swPoint(2).Select4(True, mySelectData)

        '       CREATE A PLANE THROUGH THE SELECTED POINTS
        If blnOK(0) And blnOK(1) And blnOK(2) Then CreatePlaneBy3Points = objCadPart.CreatePlaneThru3Points3(True)


        ' The plane is built only if all three selections succeeded. Otherwise the function keeps
        ' its default return value of Nothing.
        If CreatePlaneBy3Points IsNot Nothing Then
            '           SELECT THE PLANE BY NAME
            Dim swModelDoc As SldWorks.ModelDoc2 = objCadPart
            ' Selects the plane by strName without renaming it. Any exception from selecting or
            ' hiding is swallowed, so a created plane is still returned.
            Try

                Dim bRet As Boolean = swModelDoc.Extension.SelectByID2(strName, "PLANE", 0, 0, 0, False, 0, Nothing, 0)

                '           DISABLE REFERENCE PLANE, POINTS AND SKETCH VISIBILITY
                objCadPart.BlankRefGeom()
            Catch ex As Exception

            End Try

        End If

    End Function

#End Region

    ''' <summary>
    ''' Returns a factor for turning model lengths into SolidWorks metres. Millimetres always give
    ''' 0.001.
    ''' </summary>
    Public Function CadScale(ByVal objComponent As Object, ByVal Units As CadUnits) As Double

        Select Case Units

            Case CadUnits.ciMM
                Return 0.001

            Case CadUnits.ciCM

            Case CadUnits.ciIN

                ' For inches, the factor depends on the component's own units: 0.0254 when they
                ' are inches, otherwise 0.001.
                If objComponent.Units = ciUnits.Inches Then
                    Return 0.0254

                Else
                    Return 0.001

                End If
            ' The CM, FT and FtIn cases have empty bodies, so they leave the Select and reach the
            ' final Return 0.001.
            Case CadUnits.ciFT
            Case CadUnits.ciFtIn


            Case CadUnits.ciM

                ' Metres use the same test as inches: 0.0254 when the component's units are
                ' inches, otherwise 0.001.
                If objComponent.Units = ciUnits.Inches Then
                    Return 0.0254   'Conv. From In to M
                Else
                    Return 0.001
                End If
            Case Else
                Return 0.001
        End Select

        Return 0.001
    End Function

End Module
