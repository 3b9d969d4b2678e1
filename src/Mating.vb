' Mating is an abstract, serializable base for gear components that a property grid edits in a
' custom order. It holds the state the components share: name, units, color, lock group, file
' path, mate arrays, warning slots and an internal ID. Setting the name renames matching assembly
' positions, so they keep pointing at the component. Unit factors, unit labels and number formats
' all come from m_intUnits and the global decimal-places option. The folder and file name are both
' parsed from m_strFullPathName, which starts as a "File Not Saved" marker.
Imports System.Math

<Serializable>
<System.ComponentModel.DefaultProperty("Gear_Standard")>
<System.ComponentModel.TypeConverter(GetType(OrderedPropertyGrid.PropertySorter))>
Public MustInherit Class Mating
    ''' <summary>
    ''' Each of these arrays starts with a single element, index 0. strMate grows its own array on
    ''' demand, but the others are replaced only through their properties.
    ''' </summary>
    Protected m_blnBackLashNormalDirection As Boolean() = {True}
    Protected m_blnCreateWithArcs As Boolean = False
    Protected m_IsLocked As Boolean = False
    Protected m_dblZDistance(0) As Double
    Protected m_sngMateAngle(0) As Single
    Protected m_sngMateCompensateAngle(0) As Single
    ''' <summary>
    ''' Units and color are read from the global options when the instance is constructed, so later
    ''' changes to those options do not affect existing components.
    ''' </summary>
    Protected m_intUnits As ciUnits = Default1.objOptions.Default_Units
    Protected m_intInstance As Integer = 0
    ''' <summary>
    ''' The starting value 1 keeps the component unlocked, because blnLocked treats only a group of
    ''' 99 or more as locked.
    ''' </summary>
    Protected m_intMateGroup As Integer = 1
    Protected m_clrColor As System.Drawing.Color = Default1.objOptions.Style.Color_Component_1
    Protected m_intMateType(0) As MateType
    Protected m_strSpringUnits As String = ""
    Protected m_strVelocityUnits As String = "in/sec"
    Protected m_strName As String
    ''' <summary>
    ''' strPath and strNameFromFullPathName check for this marker, ignoring case, before they parse
    ''' any folder or file name.
    ''' </summary>
    Protected m_strFullPathName As String = "File Not Saved"
    ''' <summary>
    ''' The initializer reads the strInternalID property while this field is still Nothing. The
    ''' getter therefore issues a new ID and stores it, and the initializer then assigns that same
    ''' value back.
    ''' </summary>
    Protected m_strInternalID As String = strInternalID
    ''' <summary>
    ''' It is Shared, so every Mating instance draws on one ascending sequence, and IDs issued in
    ''' the same tenth of a second still differ.
    ''' </summary>
    Private Shared m_lngLastInternalID As Long = 0
    Protected m_strPassWord As String
    Protected m_strMate() As String = {""}
    <NonSerialized>
    Private m_sngNormalToCutter(1) As Single
    ''' <summary>
    ''' A non-serialized field does not get its initializer run on deserialization, so a loaded
    ''' component starts with IsDirty False.
    ''' </summary>
    <NonSerialized>
    Protected m_IsDirty As Boolean = True
    ''' <summary>
    ''' After deserialization this array is Nothing, and the Try blocks in strWarnings rebuild it
    ''' when it is first accessed.
    ''' </summary>
    <NonSerialized>
    Protected m_strWarnings() As String = {"", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""}

    Public Sub New()
    End Sub

    ''' <summary>
    ''' As the class's default property, strWarnings lets callers write obj(i) to reach warning slot
    ''' i.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Default Public Property strWarnings(ByVal intIndex As Short) As String
        Get
            ' Any failure here, whether an index out of range or a Nothing array, is caught. The
            ' array is grown to slots 0 to 109 with its contents kept, and "" is returned.
            Try
                Return m_strWarnings(intIndex)
            Catch ex As Exception
                ReDim Preserve m_strWarnings(109)
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            ' On failure, ReDim without Preserve allocates 110 fresh slots, which discards every
            ' stored warning before the value is written. An index above 109 or below 0 still
            ' throws from the second assignment.
            Try
                m_strWarnings(intIndex) = Value
            Catch ex As Exception
                ReDim m_strWarnings(109)
                m_strWarnings(intIndex) = Value
            End Try
        End Set
    End Property
    ''' <summary>The warning shown at slot intIndex of the alert list (strWarnings).</summary>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property Alerts(ByVal intIndex As Short) As String
        Get
            Return strWarnings(intIndex)
        End Get
    End Property
    ''' <summary>Sets or clears the error text at slot intIndex of the alert list (strWarnings).</summary>
    <System.ComponentModel.Browsable(False)>
    Public Property ErrorMessage(ByVal intIndex As Short) As String
        Get
            Return strWarnings(intIndex)
        End Get
        Set(ByVal Value As String)
            strWarnings(intIndex) = Value
        End Set
    End Property
    ''' <summary>
    ''' A component counts as locked once its mate group reaches 99. intLock and MateGroup both read
    ''' and write the same field.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    ReadOnly Property blnLocked() As Boolean
        Get
            If m_intMateGroup < 99 Then Return False
            Return True
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Property intLock() As Integer
        Get
            Return m_intMateGroup
        End Get
        Set(ByVal Value As Integer)
            m_intMateGroup = Value
        End Set
    End Property
    <System.ComponentModel.Category("b Part Modeling")>
    <OrderedPropertyGrid.PropertyOrder(319)>
    <System.ComponentModel.Description("Sets the units for the component, select inches or mm.")>
    Public Overridable Property Units() As ciUnits
        Get
            Return m_intUnits
        End Get
        Set(ByVal Value As ciUnits)
            m_intUnits = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)>
    Public Property Part_Color() As System.Drawing.Color
        Get
            Return m_clrColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' Colors are compared by their ARGB value, and transparent is stored as white, so the
            ' part is always drawn with a visible color.
            If Value.ToArgb = Color.Transparent.ToArgb Then Value = Color.White
            m_clrColor = Value
        End Set
    End Property
    <System.ComponentModel.Category("a Standard")>
    <OrderedPropertyGrid.PropertyOrder(1000)>
    <System.ComponentModel.Description("Sets the name for the part file.")>
    Public Property Name_Component() As String
        Get
            Return strName
        End Get
        Set(ByVal Value As String)
            ' When the component is locked, or another entry in colGears already has this name,
            ' the assignment is dropped without any message. strName on colGears entries is
            ' late-bound.
            If blnLocked Then Exit Property
            For Each objC As Object In colGears
                If objC.strName = Value Then
                    Exit Property
                End If
            Next

            ' strName's setter moves the assembly positions from the old name to the stored one.
            strName = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property Notes() As String
        Get
            ' Notes is stored in m_strSpringUnits. The SpringUnits property does not read that
            ' field and instead derives its label from the units.
            Return m_strSpringUnits
        End Get
        Set(ByVal Value As String)
            m_strSpringUnits = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)>
    ReadOnly Property intInstanceLegacy() As Integer
        Get
            Return m_intInstance
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    ReadOnly Property intMateTypeLegacy() As MateType()
        Get
            Return m_intMateType
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    Property strName() As String
        Get
            Return m_strName
        End Get
        Set(ByVal Value As String)
            Dim intpos As Int16
            ' Everything from the first "<" onward is removed. For example, "Pinion<2>" becomes
            ' "Pinion".
            intpos = InStr(Value, "<")
            If intpos > 0 Then Value = Left(Value, intpos - 1)
            ' The old name is captured before m_strName is overwritten, so the loop below can find
            ' the positions that still carry it.
            Dim strSave As String = strName
            m_strName = System.Text.RegularExpressions.Regex.Replace(Value, " \[].*/$&", "")

            For Each objC As AssyPosition In objAssemblyGearTeq.colAssyPositions
                If objC.strComponentName = strSave Then objC.strComponentName = m_strName
            Next objC
            If strSave <> strName Then
            End If
        End Set

    End Property
    <System.ComponentModel.Browsable(False)>
    Property sngMateAngleLegacy() As Single()
        Get
            Return m_sngMateAngle
        End Get
        Set(ByVal Value() As Single)
            m_sngMateAngle = Value
        End Set
    End Property
    ''' <summary>
    ''' Reading an index past the end grows the array to that index with Preserve and fills the new
    ''' slot with "". For example, a length-1 array read at index 3 becomes four elements. A
    ''' negative index returns "" without touching the array.
    ''' </summary>
    Public Property strMate(ByVal Index As Integer) As String
        Get
            If m_strMate.Length <= Index Then
                ReDim Preserve m_strMate(Index)
                m_strMate(Index) = ""
            End If
            If Index < 0 Then
                Return ""
            Else
                Return m_strMate(Index)
            End If
        End Get
        Set(ByVal Value As String)
            ' The setter grows the array the same way, so any non-negative index can be written
            ' directly.
            If m_strMate.Length <= Index Then
                ReDim Preserve m_strMate(Index)
            End If
            m_strMate(Index) = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)>
    Property MateGroup() As Integer
        Get
            Return m_intMateGroup
        End Get
        Set(ByVal Value As Integer)
            m_intMateGroup = Value
        End Set
    End Property
    ''' <summary>
    ''' Inch gives the length of one inch in the current units, 1 or 25.4, and Meter below gives one
    ''' meter, 39.37008 or 1000. Callers multiply inch or meter values by these factors to convert.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    ReadOnly Property Inch() As Single
        Get
            If m_intUnits = ciUnits.Inches Then
                Return 1
            Else
                Return 25.4
            End If
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    ReadOnly Property Meter() As Single
        Get
            If m_intUnits = ciUnits.Inches Then
                Return 39.37008
            Else
                Return 1000
            End If
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    ReadOnly Property LengthUnits() As String
        Get
            ' The unit label is left empty whenever Decimal_Places is above 3, in both unit
            ' systems.
            If objOptions.Decimal_Places > 3 Then Return ""
            If m_intUnits = ciUnits.Inches Then
                Return "in"
            Else
                Return "mm"
            End If
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    ReadOnly Property WeightUnits() As String
        Get
            If m_intUnits = ciUnits.Inches Then
                Return "lb"
            Else
                Return "gram"
            End If
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    ReadOnly Property SpringUnits() As String
        Get
            If m_intUnits = ciUnits.Inches Then
                Return "lb/in"
            Else
                Return "gram/mm"
            End If
        End Get
    End Property
    ''' <summary>
    ''' The angle formats match the millimetre length formats at each setting. Any unlisted setting
    ''' falls back to three decimals.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    ReadOnly Property strAnglePlaces() As String
        Get
            Select Case objOptions.Decimal_Places
                Case Options.enmDecimalPlaces.Minus_2
                    Return "##0.0"
                Case Options.enmDecimalPlaces.Minus_1
                    Return "##0.00"
                Case Options.enmDecimalPlaces.Normal
                    Return "##0.000"
                Case Options.enmDecimalPlaces.Plus_1
                    Return "##0.0000"
                Case Options.enmDecimalPlaces.Plus_2
                    Return "##0.00000"
                Case Options.enmDecimalPlaces.Plus_3
                    Return "##0.000000"
                Case Options.enmDecimalPlaces.Plus_4
                    Return "##0.0000000"
                Case Options.enmDecimalPlaces.Plus_5
                    Return "##0.00000000"
            End Select
            Return "##0.000"
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    ReadOnly Property strDecimals() As String
        Get
            ' At the same setting, inch formats carry one more decimal than millimetre formats.
            ' For example, Normal gives "##0.0000" for inches and "##0.000" for mm.
            If m_intUnits = ciUnits.Inches Then
                Select Case objOptions.Decimal_Places
                    Case Options.enmDecimalPlaces.Minus_2
                        Return "##0.00"
                    Case Options.enmDecimalPlaces.Minus_1
                        Return "##0.000"
                    Case Options.enmDecimalPlaces.Normal
                        Return "##0.0000"
                    Case Options.enmDecimalPlaces.Plus_1
                        Return "##0.00000"
                    Case Options.enmDecimalPlaces.Plus_2
                        Return "##0.000000"
                    Case Options.enmDecimalPlaces.Plus_3
                        Return "##0.0000000"
                    Case Options.enmDecimalPlaces.Plus_4
                        Return "##0.00000000"
                    Case Options.enmDecimalPlaces.Plus_5
                        Return "##0.000000000"
                End Select
            Else
                Select Case objOptions.Decimal_Places
                    Case Options.enmDecimalPlaces.Minus_2
                        Return "##0.0"
                    Case Options.enmDecimalPlaces.Minus_1
                        Return "##0.00"
                    Case Options.enmDecimalPlaces.Normal
                        Return "##0.000"
                    Case Options.enmDecimalPlaces.Plus_1
                        Return "##0.0000"
                    Case Options.enmDecimalPlaces.Plus_2
                        Return "##0.00000"
                    Case Options.enmDecimalPlaces.Plus_3
                        Return "##0.000000"
                    Case Options.enmDecimalPlaces.Plus_4
                        Return "##0.0000000"
                    Case Options.enmDecimalPlaces.Plus_5
                        Return "##0.00000000"
                End Select
            End If

            ' This fallback applies to either unit system when the setting matches no case.
            Return "##0.0000"
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    ReadOnly Property VelocityUnits() As String
        Get
            If m_intUnits = ciUnits.Inches Then
                Return "in/sec"
            Else
                Return "mm/sec"
            End If
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    Property dblZDistance() As Double()
        Get
            Return m_dblZDistance
        End Get
        Set(ByVal Value As Double())
            m_dblZDistance = Value
        End Set
    End Property
    ''' <summary>
    ''' For a Spur this returns the helix angle signed by hand: positive for right hand and negated
    ''' for any other direction. For a Bevel it returns the late-bound pitch angle, and for anything
    ''' else 0.
    ''' </summary>
    Public ReadOnly Property sngNormalToCutter(ByVal objC As Object) As Single
        Get
            If TypeOf objC Is Spur Then
                Dim objt As Spur = objC
                If objt.Helix_Direction = HelixDirection.Right_Hand Then
                    Return objt.dblHelicalAngle
                Else
                    Return -objt.dblHelicalAngle
                End If
            ElseIf TypeOf objC Is Bevel Then
                Return objC.dblPitchangle
            End If
            Return 0
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    Property IsDirty() As Boolean
        Get
            Return m_IsDirty
        End Get
        Set(ByVal Value As Boolean)
            m_IsDirty = Value
        End Set
    End Property
    <System.ComponentModel.Description("Sets the name for the part file.")>
    <System.ComponentModel.Category("a Standard")>
    <OrderedPropertyGrid.PropertyOrder(1001)>
    Public ReadOnly Property Path() As String
        Get
            Return Me.strPath
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    Property strPath() As String
        Get
            ' Any other path longer than five characters is cut at its last backslash. For
            ' example, "C:\a\b.gtc" gives "C:\a". Shorter paths give "".
            If UCase(m_strFullPathName) = "FILE NOT SAVED" Then Return m_strFullPathName
            If Len(m_strFullPathName) > 5 Then
                Dim intpos = InStrRev(m_strFullPathName, "\")
                Return Left(m_strFullPathName, intpos - 1)
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            ' A value ending in "\" is treated as a folder, and a value ending in ".gtc" as a full
            ' file name. Anything else is taken as a folder missing its trailing backslash. For
            ' example, "D:\x" with the name g1 becomes "D:\x\g1.gtc".
            If Right(Value, 1) = "\" Then
                m_strFullPathName = Value & strName & ".gtc"

            ElseIf UCase(Right(Value, 4)) = UCase(".gtc") Then
                m_strFullPathName = Value
            Else
                m_strFullPathName = Value & "\" & strName & ".gtc"
            End If

        End Set
    End Property
    <System.ComponentModel.Browsable(False)>
    ReadOnly Property strNameFromFullPathName() As String
        Get
            If UCase(m_strFullPathName) = "FILE NOT SAVED" Then Return strName
            If Len(m_strFullPathName) > 5 Then
                Dim intpos = InStrRev(m_strFullPathName, "\")
                ' The length subtracts the four characters of ".gtc". For example, "C:\a\b1.gtc"
                ' has its last backslash at position 5, so Mid(…, 6, 11 - 5 - 4 = 2) returns "b1".
                Return Mid(m_strFullPathName, intpos + 1, Len(m_strFullPathName) - intpos - 4)
            End If
            Return ""
        End Get
    End Property
    <System.ComponentModel.Browsable(False)>
    Property strFullPathName() As String
        Get
            Return m_strFullPathName
        End Get
        Set(ByVal Value As String)
            ' InStr's position is treated as a Boolean, so ".GTC" anywhere in the value, in any
            ' case, is accepted. A rejected value only shows a message, and the previous path is
            ' kept.
            If InStr(UCase(Value), ".GTC") Then
                m_strFullPathName = Value
            Else
                MessageBox.Show("In valid name. Public Property strFullPathName() As String", "GearTrax", MessageBoxButtons.OK)
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(False)>
    Property strInternalID() As String
        Get
            If m_strInternalID Is Nothing Then
                ' This counts tenths of a second, with the year included so the count does not
                ' restart each year. An ID not above the last one issued is raised to one above
                ' it. Str adds a leading space.
                Dim dtNow As DateTime = System.DateTime.Now
                ' The multipliers are tenths of a second in 366 days, in one day, in one hour and
                ' in one minute. For example, 01:02:03.450 adds 36000 + 1200 + 30 + 4 = 37234 to
                ' the year and day terms.
                Dim lngID As Long = dtNow.Year * 316224000L + dtNow.DayOfYear * 864000L + dtNow.Hour * 36000L + dtNow.Minute * 600L + dtNow.Second * 10L + dtNow.Millisecond \ 100
                If lngID <= m_lngLastInternalID Then lngID = m_lngLastInternalID + 1
                m_lngLastInternalID = lngID
                m_strInternalID = Str(lngID)
            End If
            Return m_strInternalID
        End Get
        Set(ByVal Value As String)
            ' An ID assigned here, for example when a saved component is loaded, replaces the
            ' generated one and is not checked against m_lngLastInternalID.
            m_strInternalID = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)>
    Public Property blnCreateWithArcs() As Boolean
        Get
            Return m_blnCreateWithArcs
        End Get
        Set(value As Boolean)
            m_blnCreateWithArcs = value
        End Set
    End Property

End Class
