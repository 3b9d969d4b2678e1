' Stand-in for SOLIDWORKS, the CAD host GearTrax drives through COM (the SldWorks and SwConst interop
' namespaces). It is not a CAD system: it keeps what the calls create (documents from templates,
' sketches and their entities, features, planes, dimensions, configurations, custom properties,
' components and mates), selects by name, and saving a document writes a readable text listing of
' what it holds. CreateObject("SldWorks.Application") reaches the class SldWorks through its ProgId;
' the ProgIds of CAMWorks and SolidCAM 2017 to 2024 reach the same stand-in.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace SldWorks

    ''' <summary>
    ''' SOLIDWORKS runs once: every object CreateObject makes works on the same open documents.
    ''' </summary>
    <ProgId("SldWorks.Application"), ComVisible(True)>
    Public Class SldWorks
        Friend Shared ReadOnly Docs As New List(Of ModelDoc2)
        Private Shared m_Active As ModelDoc2
        Private Shared ReadOnly m_Toggles As New Dictionary(Of Integer, Boolean)
        Private Shared ReadOnly m_Counts As New Dictionary(Of String, Integer)
        ''' <summary>
        ''' Only stored in this stub; in SOLIDWORKS, setting Visible shows or hides the application
        ''' window.
        ''' </summary>
        Public Property Visible As Boolean
        ''' <summary>
        ''' Only stored in this stub; SOLIDWORKS uses it to hold back interface updates while an
        ''' add-in or program runs a series of calls.
        ''' </summary>
        Public Property CommandInProgress As Boolean

        ''' <summary>SOLIDWORKS 2024 (major revision 32), the newest version GearTrax knows.</summary>
        Public Function RevisionNumber() As String
            ' Always "32.0.0" in this stub; SOLIDWORKS reports the revision of the version
            ' actually running.
            Return "32.0.0"
        End Function
        Public ReadOnly Property ActiveDoc As Object
            Get
                Return m_Active
            End Get
        End Property
        Public ReadOnly Property IActiveDoc2 As ModelDoc2
            Get
                Return m_Active
            End Get
        End Property

        ''' <summary>The stand-in's own templates; they are written the first time they are asked for.</summary>
        Public Function GetDocumentTemplate(Mode As Integer, TemplateName As String, PaperSize As Integer, Width As Double, Height As Double) As String
            ' TemplateName, PaperSize, Width and Height are ignored here, and the stub writes its
            ' own template file; SOLIDWORKS returns the path of the default template set in the
            ' user's options.
            Dim strDir As String = Path.Combine(Path.GetTempPath(), "SOLIDWORKS stand-in templates")
            Dim strFile As String = Path.Combine(strDir, Choose(Mode, "Part.prtdot", "Assembly.asmdot", "Drawing.drwdot"))
            If Not File.Exists(strFile) Then
                Directory.CreateDirectory(strDir)
                File.WriteAllText(strFile, "SOLIDWORKS stand-in template" & vbCrLf)
            End If
            Return strFile
        End Function
        Public Sub SetUserPreferenceToggle(UserPreferenceValue As Integer, OnFlag As Boolean)
            m_Toggles(UserPreferenceValue) = OnFlag
        End Sub
        Public Function GetUserPreferenceToggle(UserPreferenceValue As Integer) As Boolean
            ' A toggle that was never set reads False in this stub; SOLIDWORKS returns the user's
            ' current setting.
            Return m_Toggles.ContainsKey(UserPreferenceValue) AndAlso m_Toggles(UserPreferenceValue)
        End Function

        ''' <summary>A new document from a template file; Nothing when the template does not exist.</summary>
        Public Function NewDocument(TemplateName As String, PaperSize As Integer, Width As Double, Height As Double) As Object
            If TemplateName = "" OrElse Not File.Exists(LocalPath(TemplateName)) Then Return Nothing
            Select Case LCase(Path.GetExtension(TemplateName))
                Case ".asmdot" : Return AddDoc(New AssemblyDoc, "Assem")
                Case ".drwdot" : Return AddDoc(New DrawingDoc, "Draw")
                Case Else : Return AddDoc(New PartDoc, "Part")
            End Select
        End Function
        Private Function AddDoc(Doc As ModelDoc2, strBase As String) As ModelDoc2
            Dim n As Integer = 0
            m_Counts.TryGetValue(strBase, n)
            m_Counts(strBase) = n + 1
            Doc.App = Me
            Doc.Title = strBase & (n + 1).ToString
            Docs.Add(Doc)
            m_Active = Doc
            Return Doc
        End Function

        ''' <summary>Opens (activates) a document saved in this session, or reads one from its file.</summary>
        Public Function OpenDoc6(FileName As String, Type As Integer, Options As Integer, Configuration As String, ByRef Errors As Integer, ByRef Warnings As Integer) As ModelDoc2
            ' Type, Options and Configuration are ignored here; SOLIDWORKS uses them to check the
            ' document type and to choose the configuration to open.
            Errors = 0 : Warnings = 0
            Dim Doc As ModelDoc2 = FindDoc(FileName)
            If Doc Is Nothing Then Doc = ModelDoc2.Load(Me, FileName)
            If Doc Is Nothing Then
                Errors = 2      ' swFileNotFoundError
                Return Nothing
            End If
            If Not Docs.Contains(Doc) Then Docs.Add(Doc)
            m_Active = Doc
            Return Doc
        End Function
        Public Function GetOpenDocSpec(FileName As String) As DocumentSpecification
            Return New DocumentSpecification With {.FileName = FileName}
        End Function
        Public Function OpenDoc7(Specification As DocumentSpecification) As ModelDoc2
            Return OpenDoc6(Specification.FileName, Specification.DocumentType, 0, "", 0, 0)
        End Function
        Public Function ActivateDoc2(Name As String, Silent As Boolean, ByRef Errors As Integer) As Object
            Dim Doc As ModelDoc2 = FindDoc(Name)
            If Doc Is Nothing Then
                Errors = 1
            Else
                m_Active = Doc
            End If
            Return Doc
        End Function
        Public Sub CloseDoc(Name As String)
            Dim Doc As ModelDoc2 = FindDoc(Name)
            If Doc Is Nothing Then Return
            Docs.Remove(Doc)
            If m_Active Is Doc Then m_Active = If(Docs.Count > 0, Docs(Docs.Count - 1), Nothing)
        End Sub
        ''' <summary>A document is found by its title, its file name (with or without extension) or its path.</summary>
        Friend Function FindDoc(Name As String) As ModelDoc2
            For Each Doc As ModelDoc2 In Docs
                If Doc.IsNamed(Name) Then Return Doc
            Next
            Return Nothing
        End Function
        Public Function GetMathUtility() As MathUtility
            Return New MathUtility
        End Function

        ''' <summary>Windows paths of the program, on the file system the stand-in runs on.</summary>
        Friend Shared Function LocalPath(strPath As String) As String
            Return strPath.Replace("\"c, Path.DirectorySeparatorChar)
        End Function
    End Class

    ''' <summary>The version-specific ProgId of SOLIDWORKS 2024, which the stand-in reports being.</summary>
    <ProgId("SldWorks.Application.32"), ComVisible(True)>
    Public Class SldWorks2024
        Inherits SldWorks
    End Class

    ''' <summary>CAMWorks and SolidCAM, CAD/CAM systems built on SOLIDWORKS: the program drives them as SOLIDWORKS.</summary>
    <ProgId("CAMWorksSolids.Application"), ComVisible(True)> Public Class CAMWorks : Inherits SldWorks : End Class
    <ProgId("SolidCAMCAD2017.Application"), ComVisible(True)> Public Class SolidCAM2017 : Inherits SldWorks : End Class
    <ProgId("SolidCAMCAD2018.Application"), ComVisible(True)> Public Class SolidCAM2018 : Inherits SldWorks : End Class
    <ProgId("SolidCAMCAD2019.Application"), ComVisible(True)> Public Class SolidCAM2019 : Inherits SldWorks : End Class
    <ProgId("SolidCAMCAD2020.Application"), ComVisible(True)> Public Class SolidCAM2020 : Inherits SldWorks : End Class
    <ProgId("SolidCAMCAD2021.Application"), ComVisible(True)> Public Class SolidCAM2021 : Inherits SldWorks : End Class
    <ProgId("SolidCAMCAD2022.Application"), ComVisible(True)> Public Class SolidCAM2022 : Inherits SldWorks : End Class
    <ProgId("SolidCAMCAD2023.Application"), ComVisible(True)> Public Class SolidCAM2023 : Inherits SldWorks : End Class
    <ProgId("SolidCAMCAD2024.Application"), ComVisible(True)> Public Class SolidCAM2024 : Inherits SldWorks : End Class

    Public Class DocumentSpecification
        Public Property FileName As String
        Public Property DocumentType As Integer
        Public Property ViewOnly As Boolean
        Public Property Silent As Boolean
    End Class

    ''' <summary>The old document interface (IModelDoc). Everything a document holds and does is here.</summary>
    Public Class ModelDoc
        Friend App As SldWorks
        Friend Title As String
        Friend PathName As String = ""
        Friend ReadOnly Features As New List(Of Feature)
        Friend ReadOnly Dimensions As New List(Of Dimension)
        Friend ReadOnly Info As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Friend ReadOnly Components As New List(Of Component2)
        Friend ReadOnly Counts As New Dictionary(Of String, Integer)
        Friend ReadOnly Preferences As New Dictionary(Of Integer, Integer)
        Friend Sketch As Sketch                 ' the sketch being edited, if any
        Private m_Spline As List(Of Double())   ' points of a spline being drawn with SketchSpline
        Private m_Curve As List(Of Double())    ' points of a curve being drawn with InsertCurveFile*
        Private ReadOnly m_SelMgr As New SelectionMgr
        Private ReadOnly m_FeatMgr As FeatureManager
        Private ReadOnly m_SketchMgr As SketchManager
        Private ReadOnly m_ConfigMgr As ConfigurationManager
        Private ReadOnly m_Extension As ModelDocExtension

        Public Sub New()
            m_FeatMgr = New FeatureManager With {.Doc = Me}
            m_SketchMgr = New SketchManager With {.Doc = Me}
            m_ConfigMgr = New ConfigurationManager With {.Doc = Me}
            m_Extension = New ModelDocExtension With {.Doc = Me}
            AddFeature(New CommentFolder, "Comments", "CommentsFolder")
            For Each strPlane As String In {"Front Plane", "Top Plane", "Right Plane"}
                AddFeature(New Feature, strPlane, "RefPlane")
            Next
            AddFeature(New Sketch, "Origin", "OriginProfileFeature")
            m_ConfigMgr.AddConfiguration("Default", "", "", 0, "", "")
        End Sub

        ' ---- the document's own records ----
        Friend Function NextName(strBase As String) As String
            Dim n As Integer = 0
            Counts.TryGetValue(strBase, n)
            Counts(strBase) = n + 1
            Return strBase & (n + 1).ToString
        End Function
        Friend Function AddFeature(Feat As Feature, strName As String, strType As String) As Feature
            Feat.Doc = Me
            Feat.Name = strName
            Feat.TypeName = strType
            Features.Add(Feat)
            Return Feat
        End Function
        Friend Function NewFeature(strBase As String, strType As String, ParamArray Dims() As Object) As Feature
            Dim Feat As Feature = AddFeature(New Feature, NextName(strBase), strType)
            Feat.Uses.AddRange(Selected)
            Selected.Clear()
            For i As Integer = 0 To Dims.Length - 1
                AddDimension(Feat, "D" & (i + 1).ToString, CDbl(Dims(i)))
            Next
            Return Feat
        End Function
        Friend Function AddDimension(Owner As Object, strName As String, dblValue As Double) As Dimension
            Dim Dimn As New Dimension With {.Doc = Me, .Owner = Owner, .Name = strName, .SystemValue = dblValue}
            Dimensions.Add(Dimn)
            Return Dimn
        End Function
        Friend ReadOnly Property Selected As List(Of Object)
            Get
                Return m_SelMgr.Items
            End Get
        End Property
        Friend Sub CloseSketch()
            Sketch = Nothing
        End Sub
        ''' <summary>A feature, sketch entity, component or component feature by the name SOLIDWORKS shows.</summary>
        Friend Function FindByName(strName As String) As Object
            Dim strParts() As String = strName.Split("@"c)
            If strParts.Length > 1 AndAlso IsNamed(strParts(strParts.Length - 1)) Then Return FindByName(String.Join("@", strParts, 0, strParts.Length - 1))
            If strParts.Length > 1 Then
                Dim Owner As Object = FindByName(String.Join("@", strParts, 1, strParts.Length - 1))
                If TypeOf Owner Is Sketch Then Return CType(Owner, Sketch).FindEntity(strParts(0))
                If TypeOf Owner Is Component2 Then
                    Dim Inner As Object = CType(Owner, Component2).Doc.FindByName(strParts(0))
                    If Inner IsNot Nothing Then Return New ComponentEntity With {.Component = CType(Owner, Component2), .Entity = Inner}
                End If
                Return Nothing
            End If
            If Sketch IsNot Nothing AndAlso Sketch.FindEntity(strName) IsNot Nothing Then Return Sketch.FindEntity(strName)
            For Each Feat As Feature In Features
                If String.Equals(Feat.Name, strName, StringComparison.OrdinalIgnoreCase) Then Return Feat
            Next
            For Each Comp As Component2 In Components
                If String.Equals(Comp.Name2, strName, StringComparison.OrdinalIgnoreCase) Then Return Comp
            Next
            Return Nothing
        End Function
        Friend Function IsNamed(strName As String) As Boolean
            If strName Is Nothing Then Return False
            Dim strFile As String = Path.GetFileName(SldWorks.LocalPath(PathName))
            Return String.Equals(strName, Title, StringComparison.OrdinalIgnoreCase) OrElse
                (PathName <> "" AndAlso (String.Equals(strName, PathName, StringComparison.OrdinalIgnoreCase) OrElse
                String.Equals(Path.GetFileName(SldWorks.LocalPath(strName)), strFile, StringComparison.OrdinalIgnoreCase) OrElse
                String.Equals(strName, Path.GetFileNameWithoutExtension(strFile), StringComparison.OrdinalIgnoreCase)))
        End Function

        ' ---- properties, parameters, configurations ----
        Public Property CustomInfo(FieldName As String) As String
            Get
                Dim strValue As String = ""
                Info.TryGetValue(FieldName, strValue)
                Return strValue
            End Get
            Set(value As String)
                Info(FieldName) = value
            End Set
        End Property
        ''' <summary>A dimension by its full name, e.g. "D1@Extrude1"; Nothing when there is none.</summary>
        Public Function Parameter(stringIn As String) As Object
            For Each Dimn As Dimension In Dimensions
                If String.Equals(Dimn.FullName, stringIn, StringComparison.OrdinalIgnoreCase) Then Return Dimn
            Next
            Return Nothing
        End Function
        Public ReadOnly Property ConfigurationManager As ConfigurationManager
            Get
                Return m_ConfigMgr
            End Get
        End Property
        Public Function GetConfigurationNames() As Object
            Return m_ConfigMgr.Configurations.Select(Function(c) c.Name).ToArray()
        End Function
        Public Function GetConfigurationByName(Name As String) As Object
            Return m_ConfigMgr.Configurations.FirstOrDefault(Function(c) String.Equals(c.Name, Name, StringComparison.OrdinalIgnoreCase))
        End Function
        Public Function AddConfiguration3(Name As String, Comment As String, AlternateName As String, Options As Integer) As Configuration
            Return m_ConfigMgr.AddConfiguration(Name, Comment, AlternateName, Options, "", "")
        End Function
        Public Function GetPathName() As String
            Return PathName
        End Function

        ' ---- managers ----
        Public ReadOnly Property Extension As ModelDocExtension
            Get
                Return m_Extension
            End Get
        End Property
        Public ReadOnly Property SelectionManager As Object
            Get
                Return m_SelMgr
            End Get
        End Property
        Public ReadOnly Property FeatureManager As Object
            Get
                Return m_FeatMgr
            End Get
        End Property
        Public ReadOnly Property SketchManager As Object
            Get
                Return m_SketchMgr
            End Get
        End Property
        Public ReadOnly Property ActiveView As Object = New ModelView

        ' ---- selection ----
        Public Function SelectByID(SelID As String, SelType As String, X As Double, Y As Double, Z As Double) As Boolean
            Return m_Extension.SelectByID2(SelID, SelType, X, Y, Z, False, 0, Nothing, 0)
        End Function
        Public Function AndSelectByID(SelID As String, SelType As String, X As Double, Y As Double, Z As Double) As Boolean
            Return m_Extension.SelectByID2(SelID, SelType, X, Y, Z, True, 0, Nothing, 0)
        End Function
        Public Function SelectByMark(SelID As String, SelType As String, X As Double, Y As Double, Z As Double, Mark As Integer) As Boolean
            Return m_Extension.SelectByID2(SelID, SelType, X, Y, Z, True, Mark, Nothing, 0)
        End Function
        Public Sub ClearSelection()
            Selected.Clear()
        End Sub
        Public Sub ClearSelection2(All As Boolean)
            Selected.Clear()
        End Sub
        Friend Sub SelectObject(Item As Object, Append As Boolean)
            If Not Append Then Selected.Clear()
            If Not Selected.Contains(Item) Then Selected.Add(Item)
        End Sub

        ' ---- editing of the feature tree ----
        Public Function FirstFeature() As Object
            Return Features.FirstOrDefault()
        End Function
        Public Function FeatureByPositionReverse(Num As Integer) As Object
            Return If(Num < Features.Count, Features(Features.Count - 1 - Num), Nothing)
        End Function
        Public Function EditRebuild3() As Boolean
            ' Returns True without rebuilding anything; SOLIDWORKS regenerates the model and
            ' reports whether the rebuild succeeded.
            Return True
        End Function
        Public Sub EditRebuild()
        End Sub
        ''' <summary>Opens the selected sketch for editing (as a double click on it would).</summary>
        Public Sub ActivateSelectedFeature()
            Dim Sk As Sketch = Selected.OfType(Of Sketch)().FirstOrDefault()
            If Sk IsNot Nothing Then Sketch = Sk
        End Sub
        ''' <summary>Renames the selected feature (the one property of the call the program uses).</summary>
        Public Function SelectedFeatureProperties(Color As Integer, Ambient As Double, Diffuse As Double, Specular As Double, Shininess As Double, Transparency As Double, Emission As Double, UsePartProps As Boolean, Suppressed As Boolean, FeatureName As String) As Boolean
            Dim Feat As Feature = Selected.OfType(Of Feature)().FirstOrDefault()
            If Feat Is Nothing Then Return False
            Feat.Name = FeatureName
            Return True
        End Function
        Public Function EditDelete() As Boolean
            For Each Item As Object In Selected
                If TypeOf Item Is SketchSegment Then CType(Item, SketchSegment).Sketch.Segments.Remove(CType(Item, SketchSegment))
                If TypeOf Item Is Feature Then Features.Remove(CType(Item, Feature))
                Dimensions.RemoveAll(Function(d) d.Owner Is Item)
            Next
            Dim blnDone As Boolean = Selected.Count > 0
            Selected.Clear()
            Return blnDone
        End Function
        Public Function EditSuppress2() As Boolean
            For Each Feat As Feature In Selected.OfType(Of Feature)()
                Feat.Suppressed = True
            Next
            Return Selected.Count > 0
        End Function
        Public Function EditUnsuppress2() As Boolean
            For Each Feat As Feature In Selected.OfType(Of Feature)()
                Feat.Suppressed = False
            Next
            Return Selected.Count > 0
        End Function
        Public Function ReorderFeature(FeatureToMove As String, MoveAfterFeature As String) As Boolean
            Dim F1 As Feature = TryCast(FindByName(FeatureToMove), Feature), F2 As Feature = TryCast(FindByName(MoveAfterFeature), Feature)
            If F1 Is Nothing Or F2 Is Nothing Then Return False
            Features.Remove(F1)
            Features.Insert(Features.IndexOf(F2) + 1, F1)
            Return True
        End Function
        ''' <summary>
        ''' Does nothing in this stub; in SOLIDWORKS it makes sketch entities go straight to the
        ''' database, skipping snapping and inferencing.
        ''' </summary>
        Public Sub SetAddToDB(SetToDB As Boolean)
        End Sub
        Public Sub ShowNamedView2(VName As String, ViewId As Integer)
        End Sub
        ''' <summary>
        ''' The view calls do nothing here; in SOLIDWORKS they change only the graphics view, not
        ''' the model.
        ''' </summary>
        Public Sub ViewZoomtofit2()
        End Sub
        Public Sub ViewZoomtoselection()
        End Sub
        ''' <summary>
        ''' Does nothing in this stub; SOLIDWORKS hides reference geometry in the graphics window.
        ''' </summary>
        Public Sub BlankRefGeom()
        End Sub

        ' ---- sketches ----
        Public Sub InsertSketch2(UpdateEditRebuild As Boolean)
            m_SketchMgr.InsertSketch(UpdateEditRebuild)
        End Sub
        Public Sub Insert3DSketch2(UpdateEditRebuild As Boolean)
            If Sketch IsNot Nothing Then
                CloseSketch()
            Else
                Sketch = CType(AddFeature(New Sketch With {.Is3D = True}, NextName("3DSketch"), "3DProfileFeature"), Sketch)
            End If
        End Sub
        Public Function GetActiveSketch2() As Object
            Return Sketch
        End Function
        Friend Function ActiveSketch() As Sketch
            If Sketch Is Nothing Then Throw New InvalidOperationException("No sketch is open for editing.")
            Return Sketch
        End Function
        Public Function CreateLine2(X1 As Double, Y1 As Double, Z1 As Double, X2 As Double, Y2 As Double, Z2 As Double) As Object
            Return ActiveSketch.Add(New SketchLine, {X1, Y1, Z1}, {X2, Y2, Z2})
        End Function
        Public Function Createarc2(XC As Double, YC As Double, ZC As Double, Xp1 As Double, Yp1 As Double, Zp1 As Double, Xp2 As Double, Yp2 As Double, Zp2 As Double, Direction As Short) As Object
            Return ActiveSketch.Add(New SketchArc With {.Direction = Direction}, {XC, YC, ZC}, {Xp1, Yp1, Zp1}, {Xp2, Yp2, Zp2})
        End Function
        Public Function CreateCircleByRadius2(XC As Double, YC As Double, ZC As Double, Radius As Double) As Object
            Return ActiveSketch.Add(New SketchArc With {.Direction = 1}, {XC, YC, ZC}, {XC + Radius, YC, ZC}, {XC + Radius, YC, ZC})
        End Function
        Public Function CreatePoint2(X As Double, Y As Double, Z As Double) As Object
            Return ActiveSketch.AddPoint(X, Y, Z)
        End Function
        ''' <summary>Old-style spline: each call adds a point; PointCount counts down and 0 ends the spline.</summary>
        Public Function SketchSpline(PointCount As Integer, X As Double, Y As Double, Z As Double) As Object
            If m_Spline Is Nothing Then m_Spline = New List(Of Double())
            m_Spline.Add({X, Y, Z})
            If PointCount > 0 Then Return Nothing
            Dim Seg As SketchSegment = ActiveSketch.Add(New SketchSpline, m_Spline.ToArray())
            m_Spline = Nothing
            Return Seg
        End Function
        Public Function SketchAddConstraints(IdStr As String) As Boolean
            ActiveSketch.Relations.Add(Tuple.Create(IdStr, Selected.ToArray()))
            Return True
        End Function
        Public Sub SketchConstraintsDelAll()
            If Sketch IsNot Nothing Then Sketch.Relations.Clear()
        End Sub
        ''' <summary>A dimension on the selected entities; its value is measured from them.</summary>
        Public Function AddDimension2(X As Double, Y As Double, Z As Double) As Object
            Return AddSketchDimension("", X, Y, Z)
        End Function
        Public Function AddHorizontalDimension2(X As Double, Y As Double, Z As Double) As Object
            Return AddSketchDimension("horizontal", X, Y, Z)
        End Function
        Public Function AddVerticalDimension2(X As Double, Y As Double, Z As Double) As Object
            Return AddSketchDimension("vertical", X, Y, Z)
        End Function
        Public Function AddDiameterDimension2(X As Double, Y As Double, Z As Double) As Object
            Return AddSketchDimension("diameter", X, Y, Z)
        End Function
        Private Function AddSketchDimension(strKind As String, X As Double, Y As Double, Z As Double) As Object
            Dim Sk As Sketch = ActiveSketch()
            Dim Items As List(Of Object) = Selected.Where(Function(o) TypeOf o Is SketchSegment OrElse TypeOf o Is SketchPoint).ToList()
            If Items.Count = 0 Then Return Nothing
            Dim dblValue As Double = Measure(strKind, Items)
            Dim Dimn As Dimension = AddDimension(Sk, "D" & (Dimensions.Where(Function(d) d.Owner Is Sk).Count() + 1).ToString, dblValue)
            Dimn.Kind = strKind
            Dimn.Items = Items.ToArray()
            Return Dimn
        End Function
        Private Shared Function Measure(strKind As String, Items As List(Of Object)) As Double
            Dim P1() As Double = KeyPoint(Items(0)), P2() As Double
            If Items.Count = 1 Then
                Dim Seg As SketchSegment = TryCast(Items(0), SketchSegment)
                If Seg Is Nothing Then Return 0
                If TypeOf Seg Is SketchArc Then Return 2 * CType(Seg, SketchArc).Radius
                P1 = Seg.Points(0) : P2 = Seg.Points(Seg.Points.Count - 1)
            Else
                P2 = KeyPoint(Items(1))
                If TypeOf Items(0) Is SketchLine AndAlso TypeOf Items(1) Is SketchLine AndAlso strKind = "" Then
                    Dim A1 As Double = CType(Items(0), SketchLine).Angle, A2 As Double = CType(Items(1), SketchLine).Angle
                    Dim dblA As Double = Math.Abs(A1 - A2) Mod Math.PI
                    If dblA > 0.000000001 Then Return Math.Min(dblA, Math.PI - dblA)
                End If
            End If
            Select Case strKind
                Case "horizontal" : Return Math.Abs(P2(0) - P1(0))
                Case "vertical" : Return Math.Abs(P2(1) - P1(1))
                Case Else : Return Math.Sqrt((P2(0) - P1(0)) ^ 2 + (P2(1) - P1(1)) ^ 2 + (P2(2) - P1(2)) ^ 2)
            End Select
        End Function
        Private Shared Function KeyPoint(Item As Object) As Double()
            If TypeOf Item Is SketchPoint Then
                With CType(Item, SketchPoint)
                    Return { .X, .Y, .Z}
                End With
            End If
            Return CType(Item, SketchSegment).Points(0)   ' a line's start, an arc's centre
        End Function
        Friend Shared Function NameOf_(Item As Object) As String
            If TypeOf Item Is SketchSegment Then Return CType(Item, SketchSegment).Name & "@" & CType(Item, SketchSegment).Sketch.Name
            If TypeOf Item Is SketchPoint Then Return CType(Item, SketchPoint).Name
            If TypeOf Item Is Feature Then Return CType(Item, Feature).Name
            If TypeOf Item Is Component2 Then Return CType(Item, Component2).Name2
            If TypeOf Item Is ComponentEntity Then Return NameOf_(CType(Item, ComponentEntity).Entity) & "@" & CType(Item, ComponentEntity).Component.Name2
            Return If(Item Is Nothing, "", Item.ToString)
        End Function

        ' ---- reference geometry and curves ----
        Public Function InsertAxis2(AutoSize As Boolean) As Boolean
            If Selected.Count = 0 Then Return False
            NewFeature("Axis", "RefAxis")
            Return True
        End Function
        Public Function CreatePlaneAtAngle3(Val As Double, UseDistance As Boolean, LinkToRefSurface As Boolean) As Object
            Return NewFeature("Plane", "RefPlane", Val)
        End Function
        Public Function CreatePlaneAtOffset3(Val As Double, FlipDir As Boolean, LinkToRefSurface As Boolean) As Object
            Return NewFeature("Plane", "RefPlane", Val)
        End Function
        Public Function CreatePlaneThru3Points3(LinkToRefSurface As Boolean) As Object
            Return NewFeature("Plane", "RefPlane")
        End Function
        Public Sub InsertCurveFileBegin()
            m_Curve = New List(Of Double())
        End Sub
        Public Function InsertCurveFilePoint(X As Double, Y As Double, Z As Double) As Boolean
            m_Curve.Add({X, Y, Z})
            Return True
        End Function
        Public Function InsertCurveFileEnd() As Boolean
            Dim Feat As Feature = AddFeature(New Feature, NextName("Curve"), "CurveInFile")
            Feat.Points = m_Curve
            m_Curve = Nothing
            SelectObject(Feat, False)           ' left selected, so it can be renamed
            Return True
        End Function
        ''' <summary>A helix on the open (or selected) sketch's circle; the new helix is left selected.</summary>
        Public Function InsertHelix(Reversed As Boolean, Clockwised As Boolean, Tapered As Boolean, Outward As Boolean, HelixDef As Integer, Height As Double, Pitch As Double, Revolution As Double, TaperAngle As Double, StartAngle As Double) As Object
            If Not m_FeatMgr.UseSketch() Then Return Nothing
            Dim Feat As Feature = NewFeature("Helix/Spiral", "Helix", Pitch, Revolution)
            Feat.Definition = New HelixFeatureData With {.Pitch = Pitch, .Revolution = Revolution, .Clockwise = Clockwised}
            Selected.Add(Feat)
            Return Feat
        End Function

        ' ---- assembly ----
        Public Function AddComponents(Names As Object, Transforms As Object) As Object
            Dim Added As New List(Of Object)
            For Each strName As String In CType(Names, IEnumerable)
                Dim Part As ModelDoc2 = App.FindDoc(strName)
                If Part Is Nothing Then Part = ModelDoc2.Load(App, strName)
                If Part Is Nothing Then Throw New FileNotFoundException("Not open in SOLIDWORKS: " & strName)
                Dim strBase As String = If(Part.PathName <> "", Path.GetFileNameWithoutExtension(SldWorks.LocalPath(Part.PathName)), Part.Title)
                Dim Comp As New Component2 With {.Doc = Part, .Name2 = strBase & "-" & (Components.Where(Function(c) c.Doc Is Part).Count() + 1).ToString, .Transform = Transforms}
                Components.Add(Comp)
                Added.Add(Comp)
            Next
            Return Added.ToArray()
        End Function
        Public Function AddMate(MateType As Integer, Align As Integer, Flip As Boolean, Dist As Double, Angle As Double) As Object
            Return AddMate3(MateType, Align, Flip, Dist, Dist, Dist, 1, 1, Angle, Angle, Angle, False, 0)
        End Function
        Public Function AddMate2(MateType As Integer, Align As Integer, Flip As Boolean, Distance As Double, DistanceAbsUpperLimit As Double, DistanceAbsLowerLimit As Double, GearRatioNumerator As Double, GearRatioDenominator As Double, Angle As Double, AngleAbsUpperLimit As Double, AngleAbsLowerLimit As Double, ByRef ErrorStatus As Integer) As Mate2
            Return AddMate3(MateType, Align, Flip, Distance, DistanceAbsUpperLimit, DistanceAbsLowerLimit, GearRatioNumerator, GearRatioDenominator, Angle, AngleAbsUpperLimit, AngleAbsLowerLimit, False, ErrorStatus)
        End Function
        ''' <summary>A mate between the selected entities; with fewer than two selected it fails (Nothing, error 1).</summary>
        Public Function AddMate3(MateType As Integer, Align As Integer, Flip As Boolean, Distance As Double, DistanceAbsUpperLimit As Double, DistanceAbsLowerLimit As Double, GearRatioNumerator As Double, GearRatioDenominator As Double, Angle As Double, AngleAbsUpperLimit As Double, AngleAbsLowerLimit As Double, ForPositioningOnly As Boolean, ByRef ErrorStatus As Integer) As Mate2
            If Selected.Count < 2 Then
                ErrorStatus = 1
                Return Nothing
            End If
            ErrorStatus = 0
            If ForPositioningOnly Then Return Nothing
            Dim strKind As String = Choose(MateType + 1, "Coincident", "Concentric", "Perpendicular", "Parallel", "Tangent", "Distance", "Angle", "Mate", "Symmetric", "CamFollower", "Gear", "Width", "LockToSketch", "RackPinion", "MaxMates", "Path", "Lock", "Screw", "Linear", "Universal", "Coordinate", "Slot", "Hinge", "Slider", "Profile", "Magnetic")
            Dim Mate As Mate2 = CType(AddFeature(New Mate2, NextName(strKind), "Mate" & strKind), Mate2)
            Mate.Uses.AddRange(Selected)
            Mate.Values = String.Format("align {0}{1}, distance {2}, angle {3}, ratio {4}:{5}", Align, If(Flip, ", flipped", ""), Distance, Angle, GearRatioNumerator, GearRatioDenominator)
            Return Mate
        End Function
        Public Function CreateMateData(Type As Integer) As Object
            ' Type is stored, but rack-and-pinion data comes back for every type; SOLIDWORKS
            ' returns the data object for the mate type asked for.
            Return New RackPinionMateFeatureData With {.Type = Type}
        End Function
        Public Function CreateMate(MateData As Object) As Feature
            Dim Data As RackPinionMateFeatureData = CType(MateData, RackPinionMateFeatureData)
            If Selected.Count < 2 Then Return Nothing
            Dim Mate As Mate2 = CType(AddFeature(New Mate2, NextName("RackPinion"), "MateRackPinion"), Mate2)
            Mate.Uses.AddRange(Selected)
            Mate.Values = String.Format("diameter {0}{1}", Data.DiameterVal, If(Data.Reverse, ", reversed", ""))
            Return Mate
        End Function
        Public Function FixComponent() As Boolean
            For Each Comp As Component2 In Selected.OfType(Of Component2)()
                Comp.Fixed = True
            Next
            Return Selected.Count > 0
        End Function
        Public Function UnfixComponent() As Boolean
            For Each Comp As Component2 In Selected.OfType(Of Component2)()
                Comp.Fixed = False
            Next
            Return Selected.Count > 0
        End Function
        Public Function EditPart() As Integer
            ' Returns 0 and changes nothing here; in SOLIDWORKS it puts the assembly into editing
            ' the selected component.
            Return 0
        End Function
        Public Sub EditAssembly()
        End Sub
        Public Function InsertCavity4(ScaleX As Double, ScaleY As Double, ScaleZ As Double, IsUniform As Boolean, ScaleType As Integer, KeepPieceIndex As Integer) As Boolean
            ' The scale factors, scale type and kept piece are ignored; only a named Cavity
            ' feature is recorded, with no geometry.
            NewFeature("Cavity", "Cavity")
            Return True
        End Function
        Public Function BreakAllExternalReferences() As Boolean
            ' Returns True without changing anything; SOLIDWORKS breaks the external references of
            ' the document's features.
            Return True
        End Function

        ' ---- annotations ----
        Public Function InsertNote(Text As String) As Object
            ' This stub keeps a note as a feature in the feature list; in SOLIDWORKS a note is an
            ' annotation.
            Return AddFeature(New Note With {.Values = Text.Replace(vbCrLf, " / ").Replace(vbLf, " / ")}, NextName("Note"), "Note")
        End Function
        Public Function InsertNewNote3(Upper As String, NoLeader As Boolean, BentLeader As Boolean, ArrowStyle As Integer, LeaderSide As Integer, Angle As Double, BalloonStyle As Integer, BalloonFit As Integer, SmartArrow As Boolean) As Object
            Return InsertNote(Upper)
        End Function
        Public Function InsertTableAnnotation2(UseAnchorPoint As Boolean, X As Double, Y As Double, AnchorType As Integer, TableTemplate As String, Rows As Integer, Columns As Integer) As TableAnnotation
            Return m_Extension.InsertGeneralTableAnnotation(UseAnchorPoint, X, Y, AnchorType, TableTemplate, Rows, Columns)
        End Function

        ' ---- saving ----
        Public Function SaveAs2(NewName As String, SaveAsVersion As Integer, SaveAsCopy As Boolean, Silent As Boolean) As Integer
            Try
                Dim strFile As String = SldWorks.LocalPath(NewName)
                If Not SaveAsCopy Then
                    PathName = NewName
                    Title = Path.GetFileName(strFile)
                End If
                ' Writes a readable text listing rather than a SOLIDWORKS file, and SaveAsVersion
                ' is ignored.
                File.WriteAllText(strFile, Listing())
                Return 0
            Catch ex As IOException
                Return 1
            Catch ex As UnauthorizedAccessException
                Return 1
            End Try
        End Function
        Public Function SaveSilent() As Integer
            Return SaveAs2(PathName, 0, False, True)
        End Function
        ''' <summary>The readable text a saved document holds.</summary>
        Friend Function Listing() As String
            Dim sb As New Text.StringBuilder
            sb.AppendLine("SOLIDWORKS stand-in " & If(TypeOf Me Is AssemblyDoc, "assembly", If(TypeOf Me Is DrawingDoc, "drawing", "part")) & ": " & Title)
            For Each kv As KeyValuePair(Of Integer, Integer) In Preferences
                sb.AppendLine("preference " & CType(kv.Key, SwConst.swUserPreferenceIntegerValue_e).ToString & " = " & If(kv.Key = SwConst.swUserPreferenceIntegerValue_e.swUnitSystem, CType(kv.Value, SwConst.swUnitSystem_e).ToString, kv.Value.ToString))
            Next
            For Each kv As KeyValuePair(Of String, String) In Info
                sb.AppendLine("property " & kv.Key & " = " & kv.Value)
            Next
            For Each Config As Configuration In m_ConfigMgr.Configurations
                sb.AppendLine("configuration " & Config.Name & If(Config.Comment <> "", " (" & Config.Comment & ")", ""))
                For Each kv As KeyValuePair(Of String, String) In Config.CustomPropertyManager.Values
                    sb.AppendLine("  property " & kv.Key & " = " & kv.Value)
                Next
            Next
            For Each Comp As Component2 In Components
                sb.AppendLine("component " & Comp.Name2 & " = " & If(Comp.Doc.PathName <> "", Comp.Doc.PathName, Comp.Doc.Title) & If(Comp.Fixed, " (fixed)", ""))
            Next
            For Each Feat As Feature In Features
                Feat.List(sb)
                For Each Dimn As Dimension In Dimensions.Where(Function(d) d.Owner Is Feat)
                    sb.AppendLine("    dimension " & Dimn.FullName & " = " & Dimn.SystemValue.ToString("R", Globalization.CultureInfo.InvariantCulture) & If(Dimn.Items IsNot Nothing, " (" & Trim(Dimn.Kind & " " & String.Join(", ", Dimn.Items.Select(Function(o) NameOf_(o)))) & ")", ""))
                Next
            Next
            Return sb.ToString
        End Function
        ''' <summary>Reads back the configurations, properties and dimensions of a listing written by SaveAs2.</summary>
        Friend Shared Function Load(App As SldWorks, FileName As String) As ModelDoc2
            Dim strFile As String = SldWorks.LocalPath(FileName)
            If Not File.Exists(strFile) Then Return Nothing
            Dim Lines() As String = File.ReadAllLines(strFile)
            Dim Doc As ModelDoc2 = If(Lines.Length > 0 AndAlso Lines(0).Contains(" assembly: "), New AssemblyDoc, If(Lines.Length > 0 AndAlso Lines(0).Contains(" drawing: "), CType(New DrawingDoc, ModelDoc2), New PartDoc))
            Doc.App = App : Doc.PathName = FileName : Doc.Title = Path.GetFileName(strFile)
            Dim Config As Configuration = Nothing
            For Each strLine As String In Lines
                Dim s As String = strLine.Trim()
                If strLine.StartsWith("configuration ") Then
                    Dim strName As String = s.Substring(14).Split({" ("}, StringSplitOptions.None)(0)
                    Config = If(CType(Doc.GetConfigurationByName(strName), Configuration), Doc.m_ConfigMgr.AddConfiguration(strName, "", "", 0, "", ""))
                End If
                Dim i As Integer = s.IndexOf(" = ")
                If i < 0 Then Continue For
                If strLine.StartsWith("  property ") Then
                    Config.CustomPropertyManager.Values(s.Substring(9, i - 9)) = s.Substring(i + 3)
                ElseIf s.StartsWith("property ") Then
                    Doc.Info(s.Substring(9, i - 9)) = s.Substring(i + 3)
                ElseIf s.StartsWith("dimension ") Then
                    Dim strName() As String = s.Substring(10, i - 10).Split("@"c)
                    Dim Owner As Object = Doc.FindByName(strName(1))
                    If Owner Is Nothing Then Owner = Doc.AddFeature(New Feature, strName(1), "")
                    Dim strValue As String = s.Substring(i + 3).Split(" "c)(0)
                    Doc.AddDimension(Owner, strName(0), Double.Parse(strValue, Globalization.CultureInfo.InvariantCulture))
                End If
            Next
            Return Doc
        End Function
    End Class

    Public Class ModelDoc2
        Inherits ModelDoc
    End Class
    Public Class PartDoc
        Inherits ModelDoc2
    End Class
    Public Class AssemblyDoc
        Inherits ModelDoc2
    End Class
    Public Class DrawingDoc
        Inherits ModelDoc2
        ''' <summary>The sheet's view, which takes the notes and tables.</summary>
        Public Function ActiveDrawingView() As Object
            Return ActiveView
        End Function
    End Class

    Public Class ModelView
        ''' <summary>
        ''' Only stored; in SOLIDWORKS, setting FrameState changes the window state of the view.
        ''' </summary>
        Public Property FrameState As Integer
    End Class

    Public Class ModelDocExtension
        Friend Doc As ModelDoc
        ''' <summary>Selects an item by its name; False when the document has no item of that name.</summary>
        Public Function SelectByID2(Name As String, Type As String, X As Double, Y As Double, Z As Double, Append As Boolean, Mark As Integer, Callout As Object, SelectOption As Integer) As Boolean
            ' Selects by name alone, so Type, the coordinates, Mark, Callout and SelectOption are
            ' ignored; SOLIDWORKS uses the type and the point to find the entity and records the
            ' mark on the selection.
            Dim Item As Object = Doc.FindByName(Name)
            If Item Is Nothing Then Return False
            Doc.SelectObject(Item, Append)
            Return True
        End Function
        Public Function SetUserPreferenceInteger(UserPreference As Integer, UserPreferenceOption As Integer, Value As Integer) As Boolean
            ' UserPreferenceOption is ignored in this stub, and the value is kept for this one
            ' document.
            Doc.Preferences(UserPreference) = Value
            Return True
        End Function
        Public Function InsertGeneralTableAnnotation(UseAnchorPoint As Boolean, X As Double, Y As Double, AnchorType As Integer, TableTemplate As String, Rows As Integer, Columns As Integer) As TableAnnotation
            Dim Table As New TableAnnotation(Rows, Columns)
            ' The table template is ignored; the table gets the requested number of rows and
            ' columns, with empty cells.
            Doc.AddFeature(New Feature With {.Table = Table}, Doc.NextName("General Table"), "GeneralTableFeature")
            Return Table
        End Function
    End Class

    Public Class SelectionMgr
        Friend ReadOnly Items As New List(Of Object)
        Public Function GetSelectedObjectCount() As Integer
            Return Items.Count
        End Function
        Public Function GetSelectedObject5(Index As Integer) As Object
            Return If(Index >= 1 AndAlso Index <= Items.Count, Items(Index - 1), Nothing)
        End Function
        Public Function GetSelectedObject6(Index As Integer, Mark As Integer) As Object
            ' Mark is ignored here; SOLIDWORKS counts only selections that carry that mark, with
            ' -1 meaning any mark.
            Return GetSelectedObject5(Index)
        End Function
        Public Function GetSelectedObject2(Index As Integer) As Object
            Return GetSelectedObject5(Index)
        End Function
        Public Function GetSelectedObject3(Index As Integer) As Object
            Return GetSelectedObject5(Index)
        End Function
        Public Function CreateSelectData() As SelectData
            Return New SelectData
        End Function
    End Class
    Public Class SelectData
    End Class

    Public Class ConfigurationManager
        Friend Doc As ModelDoc
        Friend ReadOnly Configurations As New List(Of Configuration)
        Public Property ActiveConfiguration As Configuration
        ''' <summary>Adds a configuration and makes it the active one.</summary>
        Public Function AddConfiguration(Name As String, Comment As String, AlternateName As String, Options As Integer, ParentConfigName As String, Description As String) As Configuration
            Dim Config As New Configuration With {.Name = Name, .Comment = Comment}
            Configurations.Add(Config)
            ActiveConfiguration = Config
            Return Config
        End Function
        Public Function AddConfiguration2(Name As String, Comment As String, AlternateName As String, Options As Integer, ParentConfigName As String, Description As String, Rebuild As Boolean) As Configuration
            Return AddConfiguration(Name, Comment, AlternateName, Options, ParentConfigName, Description)
        End Function
    End Class
    Public Class Configuration
        Public Property Name As String
        Public Property Comment As String
        Public ReadOnly Property CustomPropertyManager As New CustomPropertyManager
    End Class
    Public Class CustomPropertyManager
        Friend ReadOnly Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        ''' <summary>1 when added, -1 when a property of that name exists already.</summary>
        Public Function Add2(FieldName As String, FieldType As Integer, FieldValue As String) As Integer
            If Values.ContainsKey(FieldName) Then Return -1
            Values(FieldName) = FieldValue
            Return 1
        End Function
        Public Function [Set](FieldName As String, FieldValue As String) As Integer
            Values(FieldName) = FieldValue
            Return 0
        End Function
        Public Sub Get2(FieldName As String, ByRef ValOut As String, ByRef ResolvedValOut As String)
            ' In this stub the resolved value is the stored text; SOLIDWORKS evaluates linked and
            ' expression values before returning ResolvedValOut.
            If Values.TryGetValue(FieldName, ValOut) Then ResolvedValOut = ValOut Else ValOut = "" : ResolvedValOut = ""
        End Sub
    End Class

    ''' <summary>A named quantity: a sketch dimension or a feature's depth, angle, count...</summary>
    Public Class Dimension
        Friend Doc As ModelDoc
        Friend Owner As Object
        Friend Kind As String = ""
        Friend Items As Object()         ' the sketch entities a sketch dimension measures
        Public Property Name As String
        Public Property SystemValue As Double
        Public ReadOnly Property FullName As String
            Get
                Return Name & "@" & ModelDoc.NameOf_(Owner)
            End Get
        End Property
        ''' <summary>The dimension's annotation; its name is the dimension's name.</summary>
        Public Function GetAnnotation() As Dimension
            Return Me
        End Function
        Public Function SetName(NameIn As String) As Boolean
            Name = NameIn
            Return True
        End Function
    End Class

    Public Class Feature
        Friend Doc As ModelDoc
        Friend TypeName As String
        Friend Suppressed As Boolean
        Friend ReadOnly Uses As New List(Of Object)    ' what was selected when the feature was made
        Friend Points As List(Of Double())
        Friend Table As TableAnnotation
        Friend Values As String = ""
        Friend Definition As Object
        Public Property Name As String
        Public Function GetTypeName() As String
            Return TypeName
        End Function
        Public Function GetNextFeature() As Object
            Dim i As Integer = Doc.Features.IndexOf(Me)
            Return If(i >= 0 AndAlso i < Doc.Features.Count - 1, Doc.Features(i + 1), Nothing)
        End Function
        Public Function GetSpecificFeature2() As Object
            Return Me
        End Function
        Public Function GetDefinition() As Object
            If Definition Is Nothing Then
                Select Case TypeName
                    Case "Helix" : Definition = New HelixFeatureData
                    Case "RefPlane" : Definition = New RefPlaneFeatureData
                    Case "CurveInFile" : Definition = New FreePointCurveFeatureData With {.PointArray = Points.SelectMany(Function(p) p).ToArray()}
                    Case Else : Definition = New Object
                End Select
            End If
            Return Definition
        End Function
        Public Function ModifyDefinition(Definition As Object, TopDoc As Object, Component As Object) As Boolean
            Me.Definition = Definition
            If TypeOf Definition Is FreePointCurveFeatureData Then
                Dim A() As Double = CType(Definition, FreePointCurveFeatureData).PointArray
                Points = Enumerable.Range(0, A.Length \ 3).Select(Function(i) New Double() {A(3 * i), A(3 * i + 1), A(3 * i + 2)}).ToList()
            End If
            If TypeOf Definition Is RefPlaneFeatureData AndAlso Doc.Parameter("D1@" & Name) IsNot Nothing Then Doc.Parameter("D1@" & Name).SystemValue = CType(Definition, RefPlaneFeatureData).Distance
            Return True
        End Function
        Public Function [Select](Append As Boolean) As Boolean
            Doc.SelectObject(Me, Append)
            Return True
        End Function
        ''' <summary>
        ''' What the feature was made on: a sketch's plane, an extrusion's sketch...; for a sketch also
        ''' the sketches (as the Origin) its relations and dimensions reach out to.
        ''' </summary>
        Public Function GetParents() As Object
            Dim Parents As New List(Of Object)(Uses)
            If TypeOf Me Is Sketch Then
                Dim Items = CType(Me, Sketch).Relations.SelectMany(Function(r) r.Item2).Concat(Doc.Dimensions.Where(Function(d) d.Owner Is Me AndAlso d.Items IsNot Nothing).SelectMany(Function(d) d.Items))
                Parents.AddRange(Items.Select(Function(o) If(TypeOf o Is SketchPoint, CType(o, SketchPoint).Sketch, TryCast(o, SketchSegment)?.Sketch)).Where(Function(s) s IsNot Nothing AndAlso s IsNot Me).Distinct())
            End If
            Return If(Parents.Count = 0, Nothing, Parents.ToArray())
        End Function
        Friend Overridable Sub List(sb As Text.StringBuilder)
            sb.Append("feature " & Name & " [" & TypeName & "]")
            If Uses.Count > 0 Then sb.Append(" on " & String.Join(", ", Uses.Select(Function(o) ModelDoc.NameOf_(o))))
            If Values <> "" Then sb.Append(" " & Values)
            If Suppressed Then sb.Append(" (suppressed)")
            sb.AppendLine()
            If Points IsNot Nothing Then sb.AppendLine("    points " & Points.Count & ": " & String.Join(" ", Points.Select(Function(p) Pt(p))))
            If Table IsNot Nothing Then Table.List(sb)
            If TypeOf Definition Is HelixFeatureData Then
                With CType(Definition, HelixFeatureData)
                    sb.AppendLine(String.Format("    helix pitch {0}, revolutions {1}, clockwise {2}", .Pitch, .Revolution, .Clockwise))
                End With
            End If
        End Sub
        Friend Shared Function Pt(p() As Double) As String
            Return "(" & String.Join(",", p.Select(Function(v) v.ToString("0.######", Globalization.CultureInfo.InvariantCulture))) & ")"
        End Function
    End Class

    Public Class FeatureManager
        Friend Doc As ModelDoc
        Public Function FeatureExtrusion2(Sd As Boolean, Flip As Boolean, Dir As Boolean, T1 As Integer, T2 As Integer, D1 As Double, D2 As Double, Dchk1 As Boolean, Dchk2 As Boolean, Ddir1 As Boolean, Ddir2 As Boolean, Dang1 As Double, Dang2 As Double, OffsetReverse1 As Boolean, OffsetReverse2 As Boolean, TranslateSurface1 As Boolean, TranslateSurface2 As Boolean, Merge As Boolean, UseFeatScope As Boolean, UseAutoSelect As Boolean, T0 As Integer, StartOffset As Double, FlipStartOffset As Boolean) As Feature
            Return Extrude("Extrude", "Extrusion", Sd, D1, D2)
        End Function
        Public Function FeatureCut(Sd As Boolean, Flip As Boolean, Dir As Boolean, T1 As Integer, T2 As Integer, D1 As Double, D2 As Double, Dchk1 As Boolean, Dchk2 As Boolean, Ddir1 As Boolean, Ddir2 As Boolean, Dang1 As Double, Dang2 As Double, OffsetReverse1 As Boolean, OffsetReverse2 As Boolean, TranslateSurface1 As Boolean, TranslateSurface2 As Boolean, NormalCut As Boolean, UseFeatScope As Boolean, UseAutoSelect As Boolean) As Feature
            Return Extrude("Cut-Extrude", "Cut", Sd, D1, D2)
        End Function
        Private Function Extrude(strBase As String, strType As String, Sd As Boolean, D1 As Double, D2 As Double) As Feature
            If Not UseSketch() Then Return Nothing
            Return If(Sd, Doc.NewFeature(strBase, strType, D1), Doc.NewFeature(strBase, strType, D1, D2))
        End Function
        ''' <summary>A feature made from a sketch uses the open sketch, else a selected one; the sketch is closed.</summary>
        Friend Function UseSketch() As Boolean
            Dim Sk As Sketch = If(Doc.Sketch, Doc.Selected.OfType(Of Sketch)().FirstOrDefault())
            If Sk Is Nothing Then Return False
            If Not Doc.Selected.Contains(Sk) Then Doc.Selected.Insert(0, Sk)
            Doc.CloseSketch()
            Return True
        End Function
        Public Function FeatureRevolve(Angle As Double, ReverseDir As Boolean, Angle2 As Double, RevType As Integer, Options As Integer, Merge As Boolean, UseFeatScope As Boolean, UseAutoSelect As Boolean) As Feature
            Return Revolve("Revolve", "Revolution", Angle)
        End Function
        Public Function FeatureRevolveCut(Angle As Double, ReverseDir As Boolean, Angle2 As Double, RevType As Integer, Options As Integer, UseFeatScope As Boolean, UseAutoSelect As Boolean) As Feature
            Return Revolve("Cut-Revolve", "RevCut", Angle)
        End Function
        Private Function Revolve(strBase As String, strType As String, Angle As Double) As Feature
            If Not UseSketch() Then Return Nothing
            Return Doc.NewFeature(strBase, strType, Angle)
        End Function
        ''' <summary>A circular pattern of the selected features about the selected axis: D1 spacing, D2 count.</summary>
        Public Function FeatureCircularPattern2(Number As Integer, Spacing As Double, FlipDirection As Boolean, DName As String, GeometryPattern As Boolean) As Feature
            If Doc.Selected.Count < 2 Then Return Nothing
            Dim Feat As Feature = Doc.NewFeature("CirPattern", "CirPattern", Spacing, Number)
            Feat.Values = Number & " instances"
            Return Feat
        End Function
        Public Function FeatureLinearPattern2(Num1 As Integer, Spacing1 As Double, Num2 As Integer, Spacing2 As Double, FlipDir1 As Boolean, FlipDir2 As Boolean, DName1 As String, DName2 As String, GeometryPattern As Boolean) As Feature
            If Doc.Selected.Count < 2 Then Return Nothing
            Dim Feat As Feature = Doc.NewFeature("LPattern", "LPattern", Spacing1, Num1)
            Feat.Values = Num1 & " instances"
            Return Feat
        End Function
        Public Function InsertProtrusionSwept3(Propagate As Boolean, Alignment As Boolean, TwistCtrlOption As Integer, KeepTangency As Boolean, BAdvancedSmoothing As Boolean, StartMatchingType As Integer, EndMatchingType As Integer, IsThinBody As Boolean, Thickness1 As Double, Thickness2 As Double, ThinType As Integer, PathAlign As Integer, Merge As Boolean, UseFeatScope As Boolean, UseAutoSelect As Boolean, TwistAngle As Double, BMergeSmoothFaces As Boolean) As Feature
            Return Doc.NewFeature("Sweep", "Sweep")
        End Function
        ''' <summary>A loft (blend) through the selected profiles and guide curves.</summary>
        Public Function InsertProtrusionBlend(Closed As Boolean, KeepTangency As Boolean, ForceNonRational As Boolean, TessToleranceFactor As Double, StartMatchingType As Integer, EndMatchingType As Integer, StartTangentLength As Double, EndTangentLength As Double, StartTangentDir As Boolean, EndTangentDir As Boolean, IsThinBody As Boolean, Thickness1 As Double, Thickness2 As Double, ThinType As Integer, Merge As Boolean, UseFeatScope As Boolean, UseAutoSelect As Boolean) As Feature
            If Doc.Selected.Count = 0 Then Return Nothing
            Return Doc.NewFeature("Loft", "Blend")
        End Function
        Public Function InsertCutBlend(Closed As Boolean, KeepTangency As Boolean, ForceNonRational As Boolean, TessToleranceFactor As Double, StartMatchingType As Integer, EndMatchingType As Integer, IsThinBody As Boolean, Thickness1 As Double, Thickness2 As Double, ThinType As Integer, UseFeatScope As Boolean, UseAutoSelect As Boolean) As Feature
            If Doc.Selected.Count = 0 Then Return Nothing
            Return Doc.NewFeature("Cut-Loft", "BlendCut")
        End Function
        Public Function InsertCutSwept3(Propagate As Boolean, Alignment As Boolean, TwistCtrlOption As Integer, KeepTangency As Boolean, BAdvancedSmoothing As Boolean, StartMatchingType As Integer, EndMatchingType As Integer, IsThinBody As Boolean, Thickness1 As Double, Thickness2 As Double, ThinType As Integer, PathAlign As Integer, UseFeatScope As Boolean, UseAutoSelect As Boolean, TwistAngle As Double, BMergeSmoothFaces As Boolean) As Feature
            Return Doc.NewFeature("Cut-Sweep", "SweepCut")
        End Function
        Public Function InsertMirrorFeature2(BMirrorBody As Boolean, BGeometryPattern As Boolean, BMerge As Boolean, BKnit As Boolean, ScopeOptions As Integer) As Feature
            Return Doc.NewFeature("Mirror", "MirrorPattern")
        End Function
        Public Function InsertRefPlane(FirstConstraint As Integer, FirstConstraintAngleOrDistance As Double, SecondConstraint As Integer, SecondConstraintAngleOrDistance As Double, ThirdConstraint As Integer, ThirdConstraintAngleOrDistance As Double) As Object
            Return Doc.NewFeature("Plane", "RefPlane", FirstConstraintAngleOrDistance)
        End Function
        Public Function CreateDefinition(Type As Integer) As Object
            ' Any Type other than swFmSweepCut gives plain sweep data here; SOLIDWORKS returns a
            ' data object of the feature type asked for.
            Return New SweepFeatureData With {.IsCut = (Type = SwConst.swFeatureNameID_e.swFmSweepCut)}
        End Function
        ''' <summary>A sweep (or cut sweep) of the selections; the new feature is left selected, so it can be renamed.</summary>
        Public Function CreateFeature(FeatureData As Object) As Feature
            Dim Feat As Feature = If(CType(FeatureData, SweepFeatureData).IsCut, Doc.NewFeature("Cut-Sweep", "SweepCut"), Doc.NewFeature("Sweep", "Sweep"))
            Doc.SelectObject(Feat, False)
            Return Feat
        End Function
        ''' <summary>
        ''' Does nothing here; SOLIDWORKS refreshes the FeatureManager design tree.
        ''' </summary>
        Public Sub UpdateFeatureTree()
        End Sub
    End Class
    ''' <summary>The sweep options the program sets; the stand-in keeps them and uses only IsCut.</summary>
    Public Class SweepFeatureData
        Friend IsCut As Boolean
        Public Property AdvancedSmoothing As Boolean
        Public Property AlignWithEndFaces As Integer
        Public Property AutoSelect As Boolean
        Public Property D1ReverseTwistDir As Boolean
        Public Property Direction As Integer
        Public Property EndTangencyType As Integer
        Public Property FeatureScope As Boolean
        Public Property MaintainTangency As Boolean
        Public Property Merge As Boolean
        Public Property MergeSmoothFaces As Boolean
        Public Property PathAlignmentType As Integer
        Public Property StartTangencyType As Integer
        Public Property ThinFeature As Boolean
        Public Property ThinWallType As Integer
        Public Property TwistControlType As Integer
    End Class

    ''' <summary>A sketch is a feature (ProfileFeature) holding entities, points and relations.</summary>
    Public Class Sketch
        Inherits Feature
        Friend Is3D As Boolean
        Friend ReadOnly Segments As New List(Of SketchSegment)
        Friend ReadOnly SketchPoints As New List(Of SketchPoint)
        Friend ReadOnly Relations As New List(Of Tuple(Of String, Object()))
        Friend Function Add(Seg As SketchSegment, ParamArray P()() As Double) As SketchSegment
            Seg.Sketch = Me
            Seg.Points.AddRange(P)
            Seg.Name = Doc.NextName(Name & "/" & Seg.Kind).Substring(Name.Length + 1)
            Segments.Add(Seg)
            Return Seg
        End Function
        Friend Function AddPoint(X As Double, Y As Double, Z As Double) As SketchPoint
            Dim Pnt As New SketchPoint With {.Sketch = Me, .X = X, .Y = Y, .Z = Z}
            Pnt.Name = Doc.NextName(Name & "/Point").Substring(Name.Length + 1)
            SketchPoints.Add(Pnt)
            Return Pnt
        End Function
        Friend Function FindEntity(strName As String) As Object
            Dim Item As Object = Segments.FirstOrDefault(Function(s) String.Equals(s.Name, strName, StringComparison.OrdinalIgnoreCase))
            If Item Is Nothing Then Item = SketchPoints.FirstOrDefault(Function(p) String.Equals(p.Name, strName, StringComparison.OrdinalIgnoreCase))
            If Item Is Nothing AndAlso TypeName = "OriginProfileFeature" AndAlso strName Like "Point*" Then Item = AddPoint(0, 0, 0)
            Return Item
        End Function
        Public Function GetSketchSegments() As Object
            Return If(Segments.Count = 0, Nothing, Segments.Cast(Of Object)().ToArray())
        End Function
        ''' <summary>The plane the sketch lies on.</summary>
        Public Function GetReferenceEntity(ByRef EntityType As Integer) As Object
            EntityType = 4
            Return Uses.FirstOrDefault()
        End Function
        Public ReadOnly Property ModelToSketchTransform As MathTransform = New MathTransform
        Friend Overrides Sub List(sb As Text.StringBuilder)
            MyBase.List(sb)
            For Each Seg As SketchSegment In Segments
                sb.AppendLine("    " & Seg.Kind.ToLower() & " " & Seg.Name & " " & String.Join(" ", Seg.Points.Select(Function(p) Pt(p))) & If(Seg.ConstructionGeometry, " construction", ""))
            Next
            For Each Pnt As SketchPoint In SketchPoints
                sb.AppendLine("    point " & Pnt.Name & " " & Pt({Pnt.X, Pnt.Y, Pnt.Z}))
            Next
            For Each Relation As Tuple(Of String, Object()) In Relations
                sb.AppendLine("    relation " & Relation.Item1 & ": " & String.Join(", ", Relation.Item2.Select(Function(o) ModelDoc.NameOf_(o))))
            Next
        End Sub
    End Class

    Public Class SketchManager
        Implements ISketchManager
        Friend Doc As ModelDoc
        ''' <summary>Closes the open sketch, or opens a new sketch on the selected plane, or opens the selected sketch.</summary>
        Public Sub InsertSketch(UpdateEditRebuild As Boolean)
            If Doc.Sketch IsNot Nothing Then
                Doc.CloseSketch()
                Return
            End If
            Dim Sk As Sketch = Doc.Selected.OfType(Of Sketch)().FirstOrDefault()
            If Sk Is Nothing Then
                Sk = CType(Doc.AddFeature(New Sketch, Doc.NextName("Sketch"), "ProfileFeature"), Sketch)
                Sk.Uses.AddRange(Doc.Selected)
            End If
            Doc.Selected.Clear()
            Doc.Sketch = Sk
        End Sub
        Public Function CreateLine(XStart As Double, YStart As Double, ZStart As Double, XEnd As Double, YEnd As Double, ZEnd As Double) As SketchSegment Implements ISketchManager.CreateLine
            Return Doc.ActiveSketch.Add(New SketchLine, {XStart, YStart, ZStart}, {XEnd, YEnd, ZEnd})
        End Function
        Public Function Create3PointArc(X1 As Double, Y1 As Double, Z1 As Double, X2 As Double, Y2 As Double, Z2 As Double, X3 As Double, Y3 As Double, Z3 As Double) As SketchSegment Implements ISketchManager.Create3PointArc
            ' start, end, and a point on the arc; the centre is the circumcentre of the three
            Dim ax As Double = X1, ay As Double = Y1, bx As Double = X3, by As Double = Y3, cx As Double = X2, cy As Double = Y2
            Dim d As Double = 2 * (ax * (by - cy) + bx * (cy - ay) + cx * (ay - by))
            If d = 0 Then Return CreateLine(X1, Y1, Z1, X2, Y2, Z2)
            Dim ux As Double = ((ax * ax + ay * ay) * (by - cy) + (bx * bx + by * by) * (cy - ay) + (cx * cx + cy * cy) * (ay - by)) / d
            Dim uy As Double = ((ax * ax + ay * ay) * (cx - bx) + (bx * bx + by * by) * (ax - cx) + (cx * cx + cy * cy) * (bx - ax)) / d
            Return Doc.ActiveSketch.Add(New SketchArc With {.Direction = If(d > 0, 1, -1)}, {ux, uy, Z1}, {X1, Y1, Z1}, {X2, Y2, Z2})
        End Function
        Public Function CreateEllipse(XC As Double, YC As Double, Zc As Double, XMajor As Double, YMajor As Double, ZMajor As Double, XMinor As Double, YMinor As Double, ZMinor As Double) As SketchSegment
            Return Doc.ActiveSketch.Add(New SketchSegment With {.Kind = "Ellipse", .SegmentType = 2}, {XC, YC, Zc}, {XMajor, YMajor, ZMajor}, {XMinor, YMinor, ZMinor})
        End Function
    End Class
    Public Interface ISketchManager
        Function CreateLine(XStart As Double, YStart As Double, ZStart As Double, XEnd As Double, YEnd As Double, ZEnd As Double) As SketchSegment
        Function Create3PointArc(X1 As Double, Y1 As Double, Z1 As Double, X2 As Double, Y2 As Double, Z2 As Double, X3 As Double, Y3 As Double, Z3 As Double) As SketchSegment
    End Interface

    Public Interface ISketchSegment
        Function [GetType]() As Integer
        Property ConstructionGeometry As Boolean
    End Interface
    ''' <summary>A sketch entity. Its kind comes from GetType (swSketchSegments_e): 0 line, 1 arc, 2 ellipse, 3 spline, 4 text.</summary>
    Public Class SketchSegment
        Implements ISketchSegment
        Friend Sketch As Sketch
        Friend Kind As String = "Segment"
        Friend SegmentType As Integer
        Friend ReadOnly Points As New List(Of Double())
        Public Property Name As String
        Public Property ConstructionGeometry As Boolean Implements ISketchSegment.ConstructionGeometry
        Public Shadows Function [GetType]() As Integer Implements ISketchSegment.GetType
            Return SegmentType
        End Function
        Public Function [Select](Append As Boolean) As Boolean
            Sketch.Doc.SelectObject(Me, Append)
            Return True
        End Function
        Public Function Select4(Append As Boolean, Data As SelectData) As Boolean
            Return [Select](Append)
        End Function
        Friend Function Point(i As Integer) As SketchPoint
            Return New SketchPoint With {.Sketch = Sketch, .X = Points(i)(0), .Y = Points(i)(1), .Z = Points(i)(2), .Name = Name & "." & i}
        End Function
    End Class
    Public Class SketchLine
        Inherits SketchSegment
        Public Sub New()
            Kind = "Line" : SegmentType = 0
        End Sub
        Friend ReadOnly Property Angle As Double
            Get
                Return Math.Atan2(Points(1)(1) - Points(0)(1), Points(1)(0) - Points(0)(0))
            End Get
        End Property
        Public Function GetStartPoint2() As Object
            Return Point(0)
        End Function
    End Class
    ''' <summary>An arc or circle: points are centre, start, end.</summary>
    Public Class SketchArc
        Inherits SketchSegment
        Friend Direction As Integer
        Public Sub New()
            Kind = "Arc" : SegmentType = 1
        End Sub
        Friend ReadOnly Property Radius As Double
            Get
                Return Math.Sqrt((Points(1)(0) - Points(0)(0)) ^ 2 + (Points(1)(1) - Points(0)(1)) ^ 2 + (Points(1)(2) - Points(0)(2)) ^ 2)
            End Get
        End Property
    End Class
    Public Class SketchSpline
        Inherits SketchSegment
        Public Sub New()
            Kind = "Spline" : SegmentType = 3
        End Sub
    End Class
    Public Class SketchText
        Inherits SketchSegment
        Public Property Text As String
        Public Sub New()
            Kind = "Text" : SegmentType = 4
        End Sub
    End Class
    Public Class SketchPoint
        Friend Sketch As Sketch
        Public Property Name As String
        Public Property X As Double
        Public Property Y As Double
        Public Property Z As Double
        Public Function [Select](Append As Boolean) As Boolean
            Sketch.Doc.SelectObject(Me, Append)
            Return True
        End Function
        Public Function Select4(Append As Boolean, Data As SelectData) As Boolean
            Return [Select](Append)
        End Function
    End Class

    Public Class Mate2
        Inherits Feature
    End Class
    Public Class Component2
        Friend Doc As ModelDoc2
        Friend Transform As Object
        Friend Fixed As Boolean
        Public Property Name2 As String
    End Class
    ''' <summary>An item of a component's document, selected in the assembly, e.g. "Top Plane@Spur1-1@Assem1".</summary>
    Public Class ComponentEntity
        Friend Component As Component2
        Friend Entity As Object
    End Class
    Public Class Body2
    End Class

    Public Class CommentFolder
        Inherits Feature
        Friend ReadOnly Comments As New List(Of Comment)
        Public Function AddComment(Text As String) As Comment
            Dim C As New Comment With {.Text = Text, .Name = "Comment" & (Comments.Count + 1).ToString}
            Comments.Add(C)
            Return C
        End Function
        Public Function GetComments() As Object
            Return Comments.Cast(Of Object)().ToArray()
        End Function
        Friend Overrides Sub List(sb As Text.StringBuilder)
            MyBase.List(sb)
            For Each C As Comment In Comments
                sb.AppendLine("    comment " & C.Name & ": " & C.Text.Replace(vbCrLf, " / ").Replace(vbLf, " / "))
            Next
        End Sub
    End Class
    Public Class Comment
        Public Property Name As String
        Public Property Text As String
    End Class

    Public Class TableAnnotation
        Friend ReadOnly Cells(,) As String
        Public Sub New(Rows As Integer, Columns As Integer)
            Cells = New String(Math.Max(Rows, 1) - 1, Math.Max(Columns, 1) - 1) {}
        End Sub
        Public Property Text(Row As Integer, Column As Integer) As String
            Get
                Return Cells(Row, Column)
            End Get
            Set(value As String)
                Cells(Row, Column) = value
            End Set
        End Property
        Public Property BorderLineWeight As Integer
        Public Property TextHorizontalJustification As Integer
        Friend Sub List(sb As Text.StringBuilder)
            For r As Integer = 0 To Cells.GetUpperBound(0)
                Dim Row As Integer = r
                sb.AppendLine("    row " & r & ": " & String.Join(" | ", Enumerable.Range(0, Cells.GetLength(1)).Select(Function(c) Cells(Row, c))))
            Next
        End Sub
    End Class
    Public Class Note
        Inherits Feature
    End Class

    Public Class MathUtility
        Public Function CreatePoint(ArrayDataIn As Object) As Object
            Return New MathPoint With {.ArrayData = ArrayDataIn}
        End Function
    End Class
    Public Class MathPoint
        Public Property ArrayData As Object
        ''' <summary>The stand-in's sketches share the model's coordinates, so every transform is the identity.</summary>
        Public Function MultiplyTransform(Transform As Object) As Object
            Return Me
        End Function
    End Class
    Public Class MathTransform
    End Class

    Public Class FreePointCurveFeatureData
        Public Property PointArray As Object
    End Class
    Public Class HelixFeatureData
        Public Property Clockwise As Boolean
        Public Property Pitch As Double
        Public Property Revolution As Double
    End Class
    Public Class RackPinionMateFeatureData
        Friend Type As Integer
        Public Property DiameterType As Integer
        Public Property DiameterVal As Double
        Public Property Reverse As Boolean
    End Class
    Public Class RefPlaneFeatureData
        Public Property Distance As Double
        Public Function AccessSelections(TopDoc As Object, Component As Object) As Boolean
            ' Returns True and rolls nothing back here; in SOLIDWORKS, AccessSelections rolls the
            ' model back to the feature and must be followed by ModifyDefinition or
            ' ReleaseSelectionAccess.
            Return True
        End Function
    End Class

End Namespace

Namespace SwConst
    Public Enum swDocumentTypes_e
        swDocNONE = 0
        swDocPART = 1
        swDocASSEMBLY = 2
        swDocDRAWING = 3
    End Enum
    Public Enum swUnitSystem_e
        swUnitSystem_CGS = 1
        swUnitSystem_MKS = 2
        swUnitSystem_IPS = 3
        swUnitSystem_MMGS = 4
        swUnitSystem_Custom = 5
    End Enum
    Public Enum swUserPreferenceIntegerValue_e
        swUnitSystem = 471
    End Enum
    Public Enum swUserPreferenceToggle_e
        swInputDimValOnCreate = 10
        swFullyConstrainedSketchMode = 300
    End Enum
    Public Enum swTextJustification_e
        swTextJustificationNone = 0
        swTextJustificationLeft = 1
        swTextJustificationRight = 2
        swTextJustificationCenter = 3
    End Enum
    Public Enum swSelectOption_e
        swSelectOptionDefault = 0
    End Enum
    Public Enum swWindowState_e
        swWindowNormal = 0
        swWindowMinimized = 1
        swWindowMaximized = 2
    End Enum
    Public Enum swCavityScaleType_e
        swAboutCentroid = 0
        swAboutOrigin = 1
    End Enum
    Public Enum swConfigurationOptions2_e
        swConfigOption_LinkToParent = 1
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
        swMateRACKPINION = 13
        swMateSCREW = 17
    End Enum
    Public Enum swMateAlign_e
        swMateAlignALIGNED = 0
        swMateAlignANTI_ALIGNED = 1
        swMateAlignCLOSEST = 2
    End Enum
    Public Enum swFeatureNameID_e
        swFmSweep = 35
        swFmSweepCut = 36
    End Enum
    Public Enum swSketchSegments_e
        swSketchLINE = 0
        swSketchARC = 1
        swSketchELLIPSE = 2
        swSketchSPLINE = 3
        swSketchTEXT = 4
        swSketchPARABOLA = 5
    End Enum
    Public Enum swSketchLineEndCondMake_e
        swSketchLineEndCondMake_None = 0
    End Enum
    Public Enum swStartEndCondition_e
        swStartDefault = 0
    End Enum
End Namespace
