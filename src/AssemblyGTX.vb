''' <summary>
''' PropertySorter orders the grid rows by the PropertyOrder values, 50 to 58. For binary
''' serialization, items held in the two collections must be serializable too.
''' </summary>
<Serializable()> <System.ComponentModel.TypeConverter(GetType(OrderedPropertyGrid.PropertySorter))>
Public Class AssemblyGTX
    Private m_strFullAssyName As String = "Not Saved"
    Private m_strComponent(1) As String
    ''' <summary>
    ''' A VB Collection enumerates in insertion order. The first-match role lookups below depend on
    ''' that order.
    ''' </summary>
    Private m_colAssyPositions As New Collection
    Private m_colAssyComponents As New Collection
    Private m_intPlanetMode As Options.PlanetMode = Options.PlanetMode.None
    Private m_intPlanets As Int16
    Private m_dblRPM As Double = 60
    ''' <summary>
    ''' Binary deserialization does not run field initializers, so these come back as False and 0,
    ''' not True and -1.
    ''' </summary>
    <[NonSerialized]> Private m_IsDirty As Boolean = True
    <[NonSerialized]> Private m_intIsPlanetary As Int16 = -1
    ''' <summary>
    ''' Each stream array holds ten slots, 0 to 9, and is saved with the assembly.
    ''' </summary>
    Private m_intStream(9) As Int32
    Private m_dblStream(9) As Double
    Private m_blnStream(9) As Boolean
    Private m_strStream0 As String
    Private m_strStream1 As String
    Private m_strStream2 As String
    Private m_strStream3 As String
    Private m_strStream4 As String
    Private m_strStream5 As String
    Private m_strStream6 As String
    Private m_strStream7 As String
    Private m_strStream8 As String
    Private m_strStream9 As String

    ''' <summary>
    ''' Gets or sets the simple assembly name in a string.
    ''' </summary>
    ''' <value>The simple assembly name.</value>
    ''' <returns>A string containing the simple assembly name.</returns>
    <System.ComponentModel.Category("General")>
    <System.ComponentModel.Description("Sets the name for the assembly file.")>
    Public Property Name_Assembly As String
        Get
            Return strSimpleAssyName
        End Get
        Set(value As String)
            ' check to see if name already exists in gears collection
            For Each objGear In colGears
                ' A name already used by a gear ends the setter without error, so the rename is
                ' silently dropped and the name stays as it was.
                If objGear.strName = value Then Exit Property
            Next

            ' rename the component of this assembly in the assembly positions
            For Each objPosition As AssyPosition In objAssemblyGearTeq.colAssyPositions
                If objPosition.strComponentName = strSimpleAssyName Then objPosition.strComponentName = value
            Next

            ' This goes through the strSimpleAssyName setter, which keeps the current folder and
            ' adds ".gtx" when it is missing.
            strSimpleAssyName = value
            ' Slot 1 of the string stream is written on every accepted rename.
            m_strStream1 = objRegistration.Serial_Number
        End Set
    End Property

    ''' <summary>
    ''' Gets the path to the assembly file in a string.
    ''' </summary>
    ''' <value>The path of the assembly.</value>
    ''' <returns>A string containing the path to the assembly.</returns>
    <System.ComponentModel.Category("General")>
    <System.ComponentModel.Description("Displays the folder that the assembly file located.")>
    Public ReadOnly Property Path_Assembly As String
        Get
            Return strAssyPath
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : strAssyPath
    ' date      : 2012.12.02
    ' purpose   : Returns the file path of the assembly or sets the path.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)>
    Public Property strAssyPath As String
        Get
            Dim intPos As Integer, ii As Integer

            ' Names of five characters or fewer are treated as having no folder. The default "Not
            ' Saved" has no backslash, so the loop also returns "". The result keeps its trailing
            ' backslash, which the name setters rely on when they concatenate. Example:
            ' "C:\a\gear.gtx" gives "C:\a\".
            If Len(m_strFullAssyName) > 5 Then
                ' locate absolute path
                intPos = Len(m_strFullAssyName)
                For ii = intPos To 1 Step -1
                    If Mid(m_strFullAssyName, ii, 1) = "\" Or Mid(m_strFullAssyName, ii, 1) = "/" Then
                        Return Left(m_strFullAssyName, ii)
                    End If
                Next ii
                Return ""
            Else
                Return "" ' no path
            End If
        End Get
        Set(value As String)
            ' The new folder is joined straight onto the current simple name, so the value must
            ' end in a backslash. Example: "C:\work\" + "gear" + ".gtx".
            If InStr(strSimpleAssyName, ".gtx") Then
                strFullAssyName = value + strSimpleAssyName ' assuming the extension is provided here but not provided earlier
            Else
                strFullAssyName = value + strSimpleAssyName + ".gtx" ' assuming that the extension is not provided anywhere
            End If
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : strFullAssyName
    ' date      : 2012.11.30
    ' purpose   : Gets or sets the full assembly name.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)>
    Public Property strFullAssyName As String
        Get
            Return m_strFullAssyName
        End Get
        Set(value As String)
            Dim strPattern As String ' Regular Expression Pattern

            strPattern = " \[].*/$&"
            m_strFullAssyName = System.Text.RegularExpressions.Regex.Replace(value, strPattern, "")
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : strSimpleAssyName
    ' date      : 2012.11.30
    ' purpose   : Gets only the simple assembly name (does not include path).
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)>
    Public Property strSimpleAssyName As String
        Get
            Dim intPos As Integer, strFileName As String

            ' Everything after the last backslash is kept and a ".gtx" found in it drops the last
            ' four characters. Example: "C:\a\gear.gtx" gives position 5, then "gear.gtx", then
            ' "gear".
            intPos = Math.Max(InStrRev(m_strFullAssyName, "\", , vbBinaryCompare), InStrRev(m_strFullAssyName, "/", , vbBinaryCompare))

            If intPos > 0 Then ' gets rid of path before the file name
                strFileName = Right(m_strFullAssyName, m_strFullAssyName.Length - intPos)
            Else
                strFileName = m_strFullAssyName
            End If

            If InStr(strFileName, ".gtx") Then
                Return Left(strFileName, strFileName.Length - 4)
            Else
                Return strFileName
            End If
        End Get
        Set(value As String)
            If Right(value, 4) = ".gtx" Then ' if extension is included
                ' strAssyPath is read from the old full name before the new one is stored, so a
                ' rename keeps the current folder.
                strFullAssyName = strAssyPath + value
            Else
                strFullAssyName = strAssyPath + value + ".gtx" ' add extension
            End If
        End Set
    End Property


    '---------------------------------------------------------------------------------------
    ' procedure : colAssyComponents
    ' date      : 2012.11.30
    ' purpose   : Set/Get collection containing the components.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)>
    Public Property colAssyComponents As Collection
        Get
            Return m_colAssyComponents
        End Get
        Set(value As Collection)
            m_colAssyComponents = value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : colAssyPositions
    ' date      : 2013.01.13
    ' purpose   : Collection of assy positions.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)>
    Public Property colAssyPositions As Collection
        Get
            Return m_colAssyPositions
        End Get
        Set(value As Collection)
            m_colAssyPositions = value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : IsDirty
    ' date      : 2013.01.23
    ' purpose   : True is dirty, false is not dirty. Change triggers calcs and drawings
    '             of various components.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)>
    Public Property IsDirty As Boolean
        Get
            Return m_IsDirty
        End Get
        Set(value As Boolean)
            m_IsDirty = value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : IsJoined
    ' date      : 2013.02.07
    ' purpose   : Returns if this component is joined within the positions.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)>
    Default Public ReadOnly Property IsJoined(strNameComponent As String) As Boolean
        Get
            ' Only Joined_Part_Side_1 and Joined_Part_Side_2 mates count, and the first matching
            ' component name returns True.
            For Each objPosition As AssyPosition In colAssyPositions
                If objPosition.Mate_Type = MateType.Joined_Part_Side_1 Or objPosition.Mate_Type = MateType.Joined_Part_Side_2 Then
                    If objPosition.objComponent.strname = strNameComponent Then Return True
                End If
            Next
            Return False
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : PlanetMode
    ' date      : 2013.02.09
    ' purpose   : [Hidden] Planet mode as defined in Machinery's Handbook.  Modes 1,2,
    '             5 through 12 currently available.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)>
    Public Property PlanetMode() As Options.PlanetMode
        Get
            ' Reading this property is not passive. Every read rewrites error slot 18 on the sun,
            ' planet and ring, or slots 50 to 54 on the active bevel, so Mode_Planet,
            ' Number_of_Planets, Gear_Ratio and the grid all refresh these messages. Select Case
            ' takes the first match, so modes numbered 30 and above skip every check below.
            Select Case m_intPlanetMode
                Case Is >= 30

                Case Options.PlanetMode.Figure_9, Options.PlanetMode.Figure_11
                    ' fix sun position and planet positions to sun position
                    Dim objSun As Spur = Formulas.GetComponentByName(Sun)
                    Dim objPlanet As Spur = Formulas.GetComponentByName(Planet_1)
                    Dim objRing As Spur = Formulas.GetComponentByName(Ring)

                    ' The mode is returned before any message is written when a role position or
                    ' component is missing, so the previous slot 18 text stays on the components.
                    If apSun Is Nothing Or apPlanet_1 Is Nothing Or apRing Is Nothing Then Return m_intPlanetMode
                    If objSun Is Nothing Or objPlanet Is Nothing Or objRing Is Nothing Then Return m_intPlanetMode

                    Const intIndex = 18
                    ' Each centre distance is divided by its gear's Inch factor so both are
                    ' compared in one unit. Rounding the difference to four places hides
                    ' floating-point noise. The message multiplies the difference back by Inch to
                    ' show it in the planet's length units. Example with Inch = 1: 1.5000 against
                    ' 1.4990 shows "0.0010".
                    If Math.Round(apPlanet_1.dblCenterDistanceActual / objPlanet.Inch - apSun.dblCenterDistanceActual / objSun.Inch, 4) <> 0 Then
                        objRing.ErrorMessage(intIndex) = "Planet and ring center distances do not match.  " + Format((apPlanet_1.dblCenterDistanceActual / objPlanet.Inch - apSun.dblCenterDistanceActual / objSun.Inch) * objPlanet.Inch, "0.0000") + objPlanet.LengthUnits
                    Else
                        objRing.ErrorMessage(intIndex) = ""
                    End If

                    ' The ring's slot is written first and then copied, so the sun, planet and
                    ' ring always carry the same centre-distance message.
                    objSun.ErrorMessage(intIndex) = objRing.ErrorMessage(intIndex)
                    objPlanet.ErrorMessage(intIndex) = objRing.ErrorMessage(intIndex)

                Case Options.PlanetMode.Figure_10, Options.PlanetMode.Figure_12
                    ' fix sun position and planet positions to sun position
                    Dim objSun As Spur = Formulas.GetComponentByName(Sun)
                    Dim objPlanet As Spur = Formulas.GetComponentByName(Planet_1)
                    Dim objRing As Spur = Formulas.GetComponentByName(Ring)

                    If apSun Is Nothing Or apPlanet_1 Is Nothing Or apRing Is Nothing Then Return m_intPlanetMode
                    If objSun Is Nothing Or objPlanet Is Nothing Or objRing Is Nothing Then Return m_intPlanetMode

                    Const intIndex = 18
                    If Math.Round(apPlanet_1.dblCenterDistanceActual / objPlanet.Inch - apRing.dblCenterDistanceActual / objRing.Inch, 4) <> 0 Then
                        objRing.ErrorMessage(intIndex) = "Planet and ring center distances do not match.  " + Format((apPlanet_1.dblCenterDistanceActual / objPlanet.Inch - apRing.dblCenterDistanceActual / objRing.Inch) * objPlanet.Inch, "0.0000") + objPlanet.LengthUnits
                    Else
                        objRing.ErrorMessage(intIndex) = ""
                    End If

                    objSun.ErrorMessage(intIndex) = objRing.ErrorMessage(intIndex)
                    objPlanet.ErrorMessage(intIndex) = objRing.ErrorMessage(intIndex)

                Case Options.PlanetMode.Figure_8
                    ' fix sun position and planet positions to sun position
                    Dim objSun As Spur = Formulas.GetComponentByName(Sun)
                    Dim objPlanet1 As Spur = Formulas.GetComponentByName(Planet_1)
                    Dim objPlanet2 As Spur = Formulas.GetComponentByName(Planet_2)
                    Dim objRing As Spur = Formulas.GetComponentByName(Ring)

                    If apSun Is Nothing Or apPlanet_1 Is Nothing Or apPlanet_2 Is Nothing Or apRing Is Nothing Then Return m_intPlanetMode
                    If objSun Is Nothing Or objPlanet1 Is Nothing Or objPlanet2 Is Nothing Or objRing Is Nothing Then Return m_intPlanetMode

                    Const intIndex = 18
                    ' Unlike figures 9 to 12, this rounds each side to four places before
                    ' comparing instead of rounding the difference. Values on either side of a
                    ' rounding boundary can therefore be flagged even when they differ by less
                    ' than 0.0001.
                    If Math.Round(apPlanet_1.dblCenterDistanceActual / objPlanet1.Inch, 4) <> Math.Round(apSun.dblCenterDistanceActual / objSun.Inch, 4) Then
                        objRing.ErrorMessage(intIndex) = "Planet1 and ring center distances do not match.  " + Format((apPlanet_1.dblCenterDistanceActual / objPlanet1.Inch - apSun.dblCenterDistanceActual / objSun.Inch) * objSun.Inch, "0.0000") + objSun.LengthUnits
                    Else
                        objRing.ErrorMessage(intIndex) = ""
                    End If

                    objSun.ErrorMessage(intIndex) = objRing.ErrorMessage(intIndex)
                    objPlanet1.ErrorMessage(intIndex) = objRing.ErrorMessage(intIndex)
                    objPlanet2.ErrorMessage(intIndex) = objRing.ErrorMessage(intIndex)

                Case Options.PlanetMode.Figure_5, Options.PlanetMode.Figure_6, Options.PlanetMode.Figure_7
                    ' fix sun position and planet positions to sun position
                    Dim objSun As Spur = Formulas.GetComponentByName(Sun)
                    Dim objPlanet1 As Spur = Formulas.GetComponentByName(Planet_1)
                    Dim objPlanet2 As Spur = Formulas.GetComponentByName(Planet_2)
                    Dim objRing As Spur = Formulas.GetComponentByName(Ring)

                    If apSun Is Nothing Or apPlanet_1 Is Nothing Or apPlanet_2 Is Nothing Or apRing Is Nothing Then Return m_intPlanetMode
                    If objSun Is Nothing Or objPlanet1 Is Nothing Or objPlanet2 Is Nothing Or objRing Is Nothing Then Return m_intPlanetMode

                    Const intIndex = 18
                    If Math.Round(apPlanet_1.dblCenterDistanceActual / objPlanet1.Inch, 4) <> Math.Round(apRing.dblCenterDistanceActual / objRing.Inch, 4) Then
                        objRing.ErrorMessage(intIndex) = "Planet1 and ring center distances do not match.  " + Format((apPlanet_1.dblCenterDistanceActual / objPlanet1.Inch - apRing.dblCenterDistanceActual / objRing.Inch) * objRing.Inch, "0.0000") + objRing.LengthUnits
                    Else
                        objRing.ErrorMessage(intIndex) = ""
                    End If

                    objSun.ErrorMessage(intIndex) = objRing.ErrorMessage(intIndex)
                    objPlanet1.ErrorMessage(intIndex) = objRing.ErrorMessage(intIndex)
                    objPlanet2.ErrorMessage(intIndex) = objRing.ErrorMessage(intIndex)

                ' Case Else also covers None and every mode not listed above. The bevel check runs
                ' only when both the active component and the parent of the active position are
                ' bevels.
                Case Else
                    ' check if another bevel (i.e. Planet Carrier) is driving/following and change parameter ranges to match for bevel teeth
                    If TypeOf Default1.objActiveComponent Is GearTrax.Bevel Then
                        If TypeOf Default1.objActivePosition.objComponentParent Is GearTrax.Bevel Then
                            Dim objBevel As GearTrax.Bevel = Default1.objActiveComponent
                            Dim objBevelAsm As GearTrax.Bevel = Default1.objActivePosition.objComponentParent
                            Const intF5 As Int16 = 50

                            ' same component of bevel, modify parameter and check parent values
                            If objBevel.Bevel_Type <> objBevelAsm.Bevel_Type Then
                                objBevel.ErrorMessage(intF5) = "The bevel type does not match the bevel type of the parent."
                            Else
                                objBevel.ErrorMessage(intF5) = ""
                            End If

                            Const intF6 As Int16 = 51
                            If objBevel.dblPressureAngle <> objBevelAsm.dblPressureAngle Then
                                objBevel.ErrorMessage(intF6) = "The pressure angle does not match the pressure angle of the parent."
                            Else
                                objBevel.ErrorMessage(intF6) = ""
                            End If

                            Const intF7 As Int16 = 52
                            If objBevel.dblDiametralPitch <> objBevelAsm.dblDiametralPitch Then
                                objBevel.ErrorMessage(intF7) = "The diametral pitch (or module) does not match the diametral pitch (or module) of the parent."
                            Else
                                objBevel.ErrorMessage(intF7) = ""
                            End If

                            Const intF8 As Int16 = 53
                            If objBevel.Manufacturing_Method <> objBevelAsm.Manufacturing_Method Then
                                objBevel.ErrorMessage(intF8) = "The manufacturing method does not match the manufacturing method of the parent."
                            Else
                                objBevel.ErrorMessage(intF8) = ""
                            End If

                            Const intF9 As Int16 = 54
                            ' Straight bevels have no spiral hand, so slot 54 is cleared for them.
                            ' For spiral types, an equal direction on child and parent is flagged,
                            ' because meshing spiral bevels need opposite hands.
                            If objBevel.Bevel_Type <> Bevel.BevelType.Straight Then
                                If objBevel.Spiral_Direction = objBevelAsm.Spiral_Direction Then
                                    objBevel.ErrorMessage(intF9) = "The spiral direction does not compliment the spiral direction of the parent."
                                Else
                                    objBevel.ErrorMessage(intF9) = ""
                                End If
                            Else
                                objBevel.ErrorMessage(intF9) = ""
                            End If
                        End If
                    End If
            End Select

            Return m_intPlanetMode
        End Get
        Set(value As Options.PlanetMode)
            ' The setter only stores the mode. Its error checks run on the next read.
            m_intPlanetMode = value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : Mode_Planet
    ' date      : 2013.02.11
    ' purpose   : The planet mode as defined in Machinery's Handbook.  Modes 1,2,
    '             5 through 12 currently available.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Category("Planetary Gearing Data")>
    <OrderedPropertyGrid.PropertyOrder(50)>
    <System.ComponentModel.Description("Planet Mode as defined in Machinery’s Handbook.  Modes 1,2, 5 through 12 are available.")>
    Public Property Mode_Planet() As Options.PlanetMode
        Get
            ' This is the grid-visible wrapper. Reading it runs the checks in PlanetMode.
            Return PlanetMode
        End Get
        Set(value As Options.PlanetMode)
            PlanetMode = value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : Number_of_Planets
    ' date      : 2013.02.12
    ' purpose   : Number of planets in the planetary set.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Category("Planetary Gearing Data")>
    <OrderedPropertyGrid.PropertyOrder(51)>
    <System.ComponentModel.Description("Number of Planets defines the number of planets in the set.")>
    Public Property Number_of_Planets() As Int16
        Get
            If PlanetMode = Options.PlanetMode.None Then Return 0
            ' For an Int16, Nothing compares equal to 0, so an unset count is stored as 1 the
            ' first time it is read with a planet mode set. With mode None the getter returns 0
            ' without touching the stored count.
            If m_intPlanets = Nothing Then m_intPlanets = 1
            Return m_intPlanets
        End Get
        Set(value As Int16)
            ' Only a real change marks the assembly dirty. A zero or negative value is replaced
            ' with 1 without setting IsDirty.
            If value > 0 Then
                If m_intPlanets <> value Then IsDirty = True
                m_intPlanets = value
            Else
                m_intPlanets = 1 ' at least 1 placeholder
            End If
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : Spur_Gear_Mode
    ' date      : 2013.05.13
    ' purpose   : The assembly components active for gears.
    '---------------------------------------------------------------------------------------
    Public Property Spur_Gear_Mode As SpurGearMode
        Get
            ' The gear mode lives in slot 0 of the integer stream array, so it is serialized with
            ' the other stream slots.
            Return m_intStream(0)
        End Get
        Set(value As SpurGearMode)
            m_intStream(0) = value
            ' Gears 3 and 4 are set to None in every mode. Only External_Set also rebuilds
            ' objAssemblyGearTeq's component list, clears its planet mode and mates gear 2 to gear
            ' 1. The other modes change only the gear kinds.
            Select Case value
                Case SpurGearMode.External_Set
                    DefaultGTX.objSpurGear1.External_Internal_Rack = Spur.ExternalInternalRack.External
                    DefaultGTX.objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.External
                    DefaultGTX.objSpurGear3.External_Internal_Rack = Spur.ExternalInternalRack.None
                    DefaultGTX.objSpurGear4.External_Internal_Rack = Spur.ExternalInternalRack.None
                    ' Clearing first drops any existing components before gears 1 and 2 are added
                    ' back.
                    objAssemblyGearTeq.colAssyComponents.Clear()
                    objAssemblyGearTeq.colAssyComponents.Add(DefaultGTX.objSpurGear1)
                    objAssemblyGearTeq.colAssyComponents.Add(DefaultGTX.objSpurGear2)
                    objAssemblyGearTeq.PlanetMode = Options.PlanetMode.None
                    DefaultGTX.objAPSpurGear2.Mating_Assembly_Position = DefaultGTX.objAPSpurGear1.Name_Position
                    DefaultGTX.objAPSpurGear2.Mate_Type = MateType.Gear
                Case SpurGearMode.Face_Gear_Set
                    DefaultGTX.objSpurGear1.External_Internal_Rack = Spur.ExternalInternalRack.Face
                    DefaultGTX.objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.External
                    DefaultGTX.objSpurGear3.External_Internal_Rack = Spur.ExternalInternalRack.None
                    DefaultGTX.objSpurGear4.External_Internal_Rack = Spur.ExternalInternalRack.None
                Case SpurGearMode.Internal_Set
                    DefaultGTX.objSpurGear1.External_Internal_Rack = Spur.ExternalInternalRack.External
                    DefaultGTX.objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Internal
                    DefaultGTX.objSpurGear3.External_Internal_Rack = Spur.ExternalInternalRack.None
                    DefaultGTX.objSpurGear4.External_Internal_Rack = Spur.ExternalInternalRack.None
                Case SpurGearMode.Rack_and_Pinion
                    DefaultGTX.objSpurGear1.External_Internal_Rack = Spur.ExternalInternalRack.External
                    DefaultGTX.objSpurGear2.External_Internal_Rack = Spur.ExternalInternalRack.Rack
                    DefaultGTX.objSpurGear3.External_Internal_Rack = Spur.ExternalInternalRack.None
                    DefaultGTX.objSpurGear4.External_Internal_Rack = Spur.ExternalInternalRack.None
            End Select
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : intSpurGearColumns
    ' date      : 2013.05.13
    ' purpose   : Gets the number of spur gear columns.
    '---------------------------------------------------------------------------------------
    Public ReadOnly Property intSpurGearColumns As Int16
        Get
            ' Every mode currently gives two columns.
            Select Case Spur_Gear_Mode
                Case SpurGearMode.External_Set, SpurGearMode.Internal_Set, SpurGearMode.Rack_and_Pinion, SpurGearMode.Face_Gear_Set
                    Return 2
                Case Else
                    Return 2
            End Select
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : Gear_Ratio
    ' date      : 2013.03.08
    ' purpose   : The rotation of the driven member per revolution of the driver.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Category("Planetary Gearing Data")>
    <OrderedPropertyGrid.PropertyOrder(52)>
    <System.ComponentModel.Description("Rotation of the driven member per revolution of the driver.")>
    Public ReadOnly Property Gear_Ratio As String
        Get
            ' Example: a ratio of 4.5 shows as "4.5000:1".
            If PlanetMode = Options.PlanetMode.None Then Return "n/a"
            Return Format(dblPlanetRatio, "0.0000") + ":1"
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : Sun
    ' date      : 2013.02.12
    ' purpose   : Component using AP sun.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Category("Planetary Gearing Data")>
    <OrderedPropertyGrid.PropertyOrder(53)>
    <System.ComponentModel.Description("")>
    Public ReadOnly Property Sun As String
        Get
            ' "n/a" covers both a missing sun position and a sun position with no component yet.
            If apSun IsNot Nothing Then
                If apSun.objComponent IsNot Nothing Then Return apSun.objComponent.strName
                Return "n/a" ' might not be filled in yet 
            Else
                Return "n/a"
            End If
        End Get
    End Property


    '---------------------------------------------------------------------------------------
    ' procedure : Planet_1
    ' date      : 2013.02.12
    ' purpose   : Component using AP planet 1.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Category("Planetary Gearing Data")>
    <OrderedPropertyGrid.PropertyOrder(54)>
    <System.ComponentModel.Description("")>
    Public ReadOnly Property Planet_1 As String
        Get
            If apPlanet_1 IsNot Nothing Then
                If apPlanet_1.objComponent IsNot Nothing Then Return apPlanet_1.objComponent.strName
                Return "n/a" ' might not be filled in yet 
            Else
                Return "n/a"
            End If
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : Planet_2
    ' date      : 2013.02.12
    ' purpose   : Component using AP planet 2.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Category("Planetary Gearing Data")>
    <OrderedPropertyGrid.PropertyOrder(55)>
    <System.ComponentModel.Description("")>
    Public ReadOnly Property Planet_2 As String
        Get
            If apPlanet_2 IsNot Nothing Then
                If apPlanet_2.objComponent IsNot Nothing Then Return apPlanet_2.objComponent.strName
                Return "n/a" ' might not be filled in yet 
            Else
                Return "n/a"
            End If
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : Ring
    ' date      : 2013.02.12
    ' purpose   : Component using AP ring.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Category("Planetary Gearing Data")>
    <OrderedPropertyGrid.PropertyOrder(56)>
    <System.ComponentModel.Description("")>
    Public ReadOnly Property Ring As String
        Get
            If apRing IsNot Nothing Then
                If apRing.objComponent IsNot Nothing Then Return apRing.objComponent.strName
                Return "n/a" ' might not be filled in yet 
            Else
                Return "n/a"
            End If
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : Planet_Carrier
    ' date      : 2013.02.12
    ' purpose   : Component using AP planet carrier.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Category("Planetary Gearing Data")>
    <OrderedPropertyGrid.PropertyOrder(57)>
    <System.ComponentModel.Description("")>
    Public ReadOnly Property Planet_Carrier As String
        Get
            ' A missing carrier reads "n/a" only under mode None. Any planet mode reports it as
            ' required.
            If apPlanet_Carrier IsNot Nothing Then
                If apPlanet_Carrier.objComponent IsNot Nothing Then Return apPlanet_Carrier.objComponent.strName
                If PlanetMode = Options.PlanetMode.None Then Return "n/a"
                Return "Planet carrier required but not specified."
            Else
                If PlanetMode = Options.PlanetMode.None Then Return "n/a"
                Return "Planet carrier required but not specified." ' might not be filled in yet
            End If
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : Planet_Positions
    ' date      : 2013.06.06
    ' purpose   : The locations of the planets in degrees including units.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Category("Planetary Gearing Data")>
    <OrderedPropertyGrid.PropertyOrder(58)>
    <System.ComponentModel.Description("Planet Positions displays the angular positions of the planets to the closet position evenly divided in 360 degrees.")>
    Public ReadOnly Property Planet_Positions As String
        Get
            If PlanetMode = Options.PlanetMode.None Then Return "n/a"
            Dim strPlanetPositions As String = ""
            For ii As Int16 = 0 To m_intPlanets - 1
                Dim dblPosition As Double = dblPlanetPosition(ii)
                strPlanetPositions += Format(dblPosition, "0.000deg. ")
            Next
            ' Each entry ends in a space, and Left drops the last one. Each dblPlanetPosition call
            ' rebuilds the full position array twice.
            Return Left(strPlanetPositions, Len(strPlanetPositions) - 1)
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : apPlanet_1
    ' date      : 2013.02.04
    ' purpose   : Position that is planet 1. Floating, fixed, driven follower.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property apPlanet_1 As AssyPosition
        Get
            ' The first matching position in collection order wins, so insertion order decides
            ' which gear is planet 1 when several match. A revolving driver counts as planet 1
            ' here, while a revolving follower is planet 2.
            For Each apPos As AssyPosition In colAssyPositions
                If apPos.GearType = Spur.GearType.Planet_Fixed Or apPos.GearType = Spur.GearType.Revolving_Driver Or apPos.GearType = Spur.GearType.Planet_Revolving_Follower Then
                    Return apPos
                End If
            Next
            Return Nothing
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : apPlanet_2
    ' date      : 2013.02.21
    ' purpose   : Driven follower of planet.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property apPlanet_2 As AssyPosition
        Get
            For Each apPos As AssyPosition In colAssyPositions
                If apPos.GearType = Spur.GearType.Revolving_Follower Then Return apPos
            Next
            Return Nothing
        End Get
    End Property


    '---------------------------------------------------------------------------------------
    ' procedure : apSun
    ' date      : 2013.02.12
    ' purpose   : The assembly positon that is the sun in this planetary gear.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property apSun As AssyPosition
        Get
            For Each apPos As AssyPosition In colAssyPositions
                If apPos.GearType = Spur.GearType.Sun_Driver Or apPos.GearType = Spur.GearType.Sun_Follower Or apPos.GearType = Spur.GearType.Sun_Fixed Then
                    Return apPos
                End If
            Next
            Return Nothing
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : apRing
    ' date      : 2013.02.12
    ' purpose   : The assembly positon that is the ring in this planetary gear.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property apRing As AssyPosition
        Get
            For Each apPos As AssyPosition In colAssyPositions
                If apPos.GearType = Spur.GearType.Ring_Gear_Driver Or apPos.GearType = Spur.GearType.Ring_Gear_Fixed Or apPos.GearType = Spur.GearType.Ring_Gear_Follower Then
                    Return apPos
                End If
            Next
            Return Nothing
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : apPlanet_Carrier
    ' date      : 2013.02.12
    ' purpose   : The assembly positon that is the planet carrier in this planetary gear.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property apPlanet_Carrier As AssyPosition
        Get
            For Each apPos As AssyPosition In colAssyPositions
                If apPos.GearType = Spur.GearType.Planet_Carrier_Driver Or apPos.GearType = Spur.GearType.Planet_Carrier_Follower Then
                    Return apPos
                End If
            Next
            Return Nothing
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : dblPlanetRatio
    ' date      : 2013.02.07
    ' purpose   : Returns the planet ratio in double format.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblPlanetRatio As Double
        Get
            ' This reads Mode_Planet, so computing the ratio also refreshes the mismatch messages.
            Select Case Mode_Planet
                Case Options.PlanetMode.None
                    Return 1.0 ' ratio of assembly gearing - 1:1
                Case Options.PlanetMode.Figure_1 ' ratio of assembly gearing
                    ' fixed ring, planet arm is driver, sun is follower
                    If apSun Is Nothing OrElse apPlanet_1 Is Nothing OrElse apSun.objComponent Is Nothing OrElse apPlanet_1.objComponent Is Nothing Then Return 0

                    ' In VB "/" always divides as Double, even for two integers, so tooth counts
                    ' are not truncated. A zero tooth count gives Infinity or NaN rather than an
                    ' exception.
                    ' Example: sun 20 and planet 40 give 1 + 20/40 = 1.5.
                    Return 1 + apSun.objComponent.intNumberOfTeeth / apPlanet_1.objComponent.intNumberOfTeeth

                Case Options.PlanetMode.Figure_2 ' ratio of assembly gearing
                    ' fixed sun, planet arm is driver, ring is follower
                    If apRing Is Nothing OrElse apPlanet_1 Is Nothing OrElse apRing.objComponent Is Nothing OrElse apPlanet_1.objComponent Is Nothing Then Return 0

                    ' Example: ring 60 and planet 20 give 1 - 60/20 = -2.
                    Return 1 - apRing.objComponent.intNumberOfTeeth / apPlanet_1.objComponent.intNumberOfTeeth

                Case Options.PlanetMode.Figure_5 ' ratio of assembly gearing
                    ' ring case that is fixed is driven by an external gear set
                    ' fixed ring is driven by compound planets as driver and driving sun as follower
                    '1 + (T_Planet_1 * T_Ring) / (T_Planet_2 * T_Sun)
                    If apRing Is Nothing OrElse apSun Is Nothing OrElse apPlanet_1 Is Nothing OrElse apPlanet_2 Is Nothing OrElse apRing.objComponent Is Nothing OrElse apSun.objComponent Is Nothing OrElse apPlanet_1.objComponent Is Nothing OrElse apPlanet_2.objComponent Is Nothing Then Return 0

                    ' Example: planet 1 has 18 teeth, ring 72, planet 2 24 and sun 36. That gives
                    ' 1 + (18*72)/(24*36) = 1 + 1296/864 = 2.5.
                    Return 1 + (apPlanet_1.objComponent.intNumberOfTeeth * apRing.objComponent.intNumberOfTeeth) / (apPlanet_2.objComponent.intNumberOfTeeth * apSun.objComponent.intNumberOfTeeth)

                Case Options.PlanetMode.Figure_6 ' ratio of assembly gearing
                    ' planet carrier case that is fixed is an output and driven by an external gear set
                    'fixed sun is driven by the driven external gear set where planet1 is attached to planet carrier,
                    'planet 2 rotates with planet 1 meshing with driving ring gear.
                    '1 + (T_Planet_2 * T_Sun) / (T_Planet_1 * T_Ring)
                    If apRing Is Nothing OrElse apSun Is Nothing OrElse apPlanet_1 Is Nothing OrElse apPlanet_2 Is Nothing OrElse apRing.objComponent Is Nothing OrElse apSun.objComponent Is Nothing OrElse apPlanet_1.objComponent Is Nothing OrElse apPlanet_2.objComponent Is Nothing Then Return 0

                    Return 1 + (apPlanet_2.objComponent.intNumberOfTeeth * apSun.objComponent.intNumberOfTeeth) / (apPlanet_1.objComponent.intNumberOfTeeth * apRing.objComponent.intNumberOfTeeth)

                Case Options.PlanetMode.Figure_7 ' ratio of assembly gearing
                    ' planet carrier case that is fixed is an output and driven by an external gear set
                    'fixed ring is driven by the driving external gear set where planet1 is attached to the external gear set,
                    'planet 2 rotates with planet 1 meshing with ring gear is the driver.

                    '1 + (T_Planet_1 * T_Ring) / (T_Planet_2 * T_Sun)
                    If apRing Is Nothing OrElse apSun Is Nothing OrElse apPlanet_1 Is Nothing OrElse apPlanet_2 Is Nothing OrElse apRing.objComponent Is Nothing OrElse apSun.objComponent Is Nothing OrElse apPlanet_1.objComponent Is Nothing OrElse apPlanet_2.objComponent Is Nothing Then Return 0

                    Return 1 + (apPlanet_1.objComponent.intNumberOfTeeth * apRing.objComponent.intNumberOfTeeth) / (apPlanet_2.objComponent.intNumberOfTeeth * apSun.objComponent.intNumberOfTeeth)
                Case Options.PlanetMode.Figure_8 ' ratio of assembly gearing
                    ' planet carrier case that is fixed is an output and driven by an external gear set
                    'fixed ring is driven by the driving gear set where planet1 is attached to planet carrier,
                    'planet 2 rotates with planet 1 meshing with sun gear is the driven.
                    '1 + (T_Planet_1 * T_Sun) / (T_Planet_2 * T_Ring)
                    If apRing Is Nothing OrElse apSun Is Nothing OrElse apPlanet_1 Is Nothing OrElse apPlanet_2 Is Nothing OrElse apRing.objComponent Is Nothing OrElse apSun.objComponent Is Nothing OrElse apPlanet_1.objComponent Is Nothing OrElse apPlanet_2.objComponent Is Nothing Then Return 0

                    Return 1 + (apPlanet_1.objComponent.intNumberOfTeeth * apSun.objComponent.intNumberOfTeeth) / (apPlanet_2.objComponent.intNumberOfTeeth * apRing.objComponent.intNumberOfTeeth)

                Case Options.PlanetMode.Figure_9 ' ratio of assembly gearing
                    ' fixed sun, ring is driven, planet arm is follower
                    '1 + (Sun/Ring)
                    If apRing Is Nothing OrElse apSun Is Nothing OrElse apRing.objComponent Is Nothing OrElse apSun.objComponent Is Nothing Then Return 0

                    Return 1 + apSun.objComponent.intNumberOfTeeth / apRing.objComponent.intNumberOfTeeth

                Case Options.PlanetMode.Figure_10 ' ratio of assembly gearing
                    ' fixed sun, ring is driver, planet arm is follower
                    '1 + (Ring/Sun)
                    If apRing Is Nothing OrElse apSun Is Nothing OrElse apRing.objComponent Is Nothing OrElse apSun.objComponent Is Nothing Then Return 0

                    Return 1 + apRing.objComponent.intNumberOfTeeth / apSun.objComponent.intNumberOfTeeth

                Case Options.PlanetMode.Figure_11 ' ratio of assembly gearing
                    ' fixed ring, sun is driver, planet arm is follower
                    '1 + (Sun / Ring)
                    If apRing Is Nothing OrElse apSun Is Nothing OrElse apRing.objComponent Is Nothing OrElse apSun.objComponent Is Nothing Then Return 0

                    Return 1 + apSun.objComponent.intNumberOfTeeth / apRing.objComponent.intNumberOfTeeth

                Case Options.PlanetMode.Figure_12 'ratio of assembly gearing
                    'fixed ring, sun is follower, planet arm is driver
                    '1 + Ring/Sun
                    If apRing Is Nothing OrElse apSun Is Nothing OrElse apRing.objComponent Is Nothing OrElse apSun.objComponent Is Nothing Then Return 0

                    Return 1 + apRing.objComponent.intNumberOfTeeth / apSun.objComponent.intNumberOfTeeth

                Case Options.PlanetMode.Figure_30 ' ratio of assembly gearing
                    ' planet carrier case that is fixed is a driver and driving planet with fixed ring, sun is follower

                    If apRing Is Nothing OrElse apPlanet_1 Is Nothing OrElse apRing.objComponent Is Nothing OrElse apPlanet_1.objComponent Is Nothing Then Return 0

                    ' Example: planet 20 and ring 80 give 20/(80-20) = 0.3333. Equal ring and
                    ' planet counts divide by zero and give Infinity.
                    Return apPlanet_1.objComponent.intNumberOfTeeth / (apRing.objComponent.intNumberOfTeeth - apPlanet_1.objComponent.intNumberOfTeeth)

                Case 3, 4

            End Select

            ' Modes 3 and 4, and any mode without a case, fall through to 1.0, the same value as
            ' None.
            Return 1.0 ' ratio of assembly gearing, 1:1 or no display
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : intPlanets
    ' date      : 2013.02.27
    ' purpose   : Number of replicated planets (same teeth count). They are revolving
    '             followers/driven; fixed sun & planet carrier, fixed ring.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)>
    Public Property intPlanets() As Integer
        Get
            Return m_intPlanets
        End Get
        Set(value As Integer)
            m_intPlanets = value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : dblPlanetPositions
    ' date      : 2013.02.27
    ' purpose   : Angular positions of the additional planets in degrees.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblPlanetPositions() As Double()
        Get
            Dim strPlanetPositions As String = "", intSpace As Int16, dblDivisionDegree As Double, dblPlanetPosition As Double
            Dim dblRingPlanet As Double

            ' This array is sized from this instance's planet count, but the loops below index it
            ' with objAssemblyGearTeq's count and mode. Indexing stays in range only while both
            ' report the same count. A count of 0 gives an empty array.
            Dim dblPositions(intPlanets - 1) As Double ' sets the number of planets

            ' The cases match the mode's GetHashCode against plain numbers. Cases 5 to 12, and the
            ' Figure_5 test further down, work only while that hash equals the mode's numeric
            ' value.
            Select Case objAssemblyGearTeq.PlanetMode.GetHashCode
                Case 5 ' compound planet case that is fixed and external ring gear set drives ring case
                    ' the compound planet = RingGearTeeth + 1stStageDriverTeeth / 1stStageFollowerTeeth * 1stStageDriverTeeth
                    ' Pitch circle diameters are broken into fixed sun pitch radius 
                    dblRingPlanet = DefaultGTX.objSpurGear4.intNumberOfTeeth + DefaultGTX.objSpurGear3.intNumberOfTeeth / DefaultGTX.objSpurGear2.intNumberOfTeeth * DefaultGTX.objSpurGear1.intNumberOfTeeth

                Case 6 ' compound planets that are replicated, fixed (planet carrier and sun), driven follower (planet and first stage ring)
                    Dim objSunLower As Spur = Nothing, objPlanetLower As Spur = Nothing, objRingUpper As Spur = Nothing, objRingLower As Spur = Nothing
                    Dim intSunLower As Integer, intPlanetLower As Integer, intRingUpper As Integer, intRingLower As Integer

                    ' There are two empty results. With fewer than five positions the property
                    ' returns Nothing, but when a gear role is missing it returns the zero-filled
                    ' array. Callers must accept both; dblPlanetPosition turns Nothing into 0.
                    If objAssemblyGearTeq.colAssyPositions.Count < 5 Then Return Nothing

                    For Each apAsm As AssyPosition In objAssemblyGearTeq.colAssyPositions
                        If apAsm.GearType = Spur.GearType.Sun_Fixed Then objSunLower = apAsm.objComponent
                        If apAsm.GearType = Spur.GearType.Planet_Revolving_Follower Then objPlanetLower = apAsm.objComponent
                        If apAsm.GearType = Spur.GearType.Revolving_Follower Then objRingUpper = apAsm.objComponent
                        If apAsm.GearType = Spur.GearType.Ring_Gear_Follower Then objRingLower = apAsm.objComponent
                    Next
                    If objSunLower Is Nothing Or objPlanetLower Is Nothing Or objRingUpper Is Nothing Or objRingLower Is Nothing Then Return dblPositions

                    intSunLower = objSunLower.intNumberOfTeeth
                    intPlanetLower = objPlanetLower.intNumberOfTeeth
                    intRingUpper = objRingUpper.intNumberOfTeeth
                    intRingLower = objRingLower.intNumberOfTeeth

                    ' sun gear to fix carier path, planet carrier is common device which is an input
                    dblRingPlanet = intRingLower + intRingUpper / intPlanetLower * intSunLower

                Case 7 ' compound planets that are replicated, fixed (planet carrier and ring case), driven and driver follower (planet and first and second ring)
                    Dim objSunUpper As Spur = Nothing, objPlanetUpper As Spur = Nothing, objRingUpper As Spur = Nothing, objRingLower As Spur = Nothing
                    Dim intSunUpper As Integer, intPlanetUpper As Integer, intRingUpper As Integer, intRingLower As Integer

                    If objAssemblyGearTeq.colAssyPositions.Count < 5 Then Return Nothing

                    For Each apAsm As AssyPosition In objAssemblyGearTeq.colAssyPositions
                        If apAsm.GearType = Spur.GearType.Sun_Driver Then objSunUpper = apAsm.objComponent
                        If apAsm.GearType = Spur.GearType.Planet_Revolving_Follower Then objPlanetUpper = apAsm.objComponent
                        If apAsm.GearType = Spur.GearType.Revolving_Follower Then objRingUpper = apAsm.objComponent
                        If apAsm.GearType = Spur.GearType.Ring_Gear_Fixed Then objRingLower = apAsm.objComponent
                    Next
                    If objSunUpper Is Nothing Or objPlanetUpper Is Nothing Or objRingUpper Is Nothing Or objRingLower Is Nothing Then Return dblPositions

                    intSunUpper = objSunUpper.intNumberOfTeeth
                    intPlanetUpper = objPlanetUpper.intNumberOfTeeth
                    intRingUpper = objRingUpper.intNumberOfTeeth
                    intRingLower = objRingLower.intNumberOfTeeth
                    ' sun gear to fix carier path, planet carrier is common device which is an input
                    dblRingPlanet = intRingLower + intRingUpper / intPlanetUpper * intSunUpper

                Case 8 ' compound planets that are replicated, fixed (planet carrier and sun), driven follower (planet and ring upper), driver (ring lower)
                    Dim objSunLower As Spur = Nothing, objPlanetLower As Spur = Nothing, objRingUpper As Spur = Nothing, objRingLower As Spur = Nothing
                    Dim intSunLower As Integer, intPlanetLower As Integer, intRingUpper As Integer, intRingLower As Integer

                    If objAssemblyGearTeq.colAssyPositions.Count < 5 Then Return Nothing

                    For Each apAsm As AssyPosition In objAssemblyGearTeq.colAssyPositions
                        If apAsm.GearType = Spur.GearType.Sun_Fixed Then objSunLower = apAsm.objComponent
                        If apAsm.GearType = Spur.GearType.Planet_Revolving_Follower Then objPlanetLower = apAsm.objComponent
                        If apAsm.GearType = Spur.GearType.Revolving_Follower Then objRingUpper = apAsm.objComponent
                        If apAsm.GearType = Spur.GearType.Ring_Gear_Driver Then objRingLower = apAsm.objComponent
                    Next
                    If objSunLower Is Nothing Or objPlanetLower Is Nothing Or objRingUpper Is Nothing Or objRingLower Is Nothing Then Return dblPositions

                    intSunLower = objSunLower.intNumberOfTeeth
                    intPlanetLower = objPlanetLower.intNumberOfTeeth
                    intRingUpper = objRingUpper.intNumberOfTeeth
                    intRingLower = objRingLower.intNumberOfTeeth
                    ' sun gear to fix carier path, planet carrier is common device which is an input
                    dblRingPlanet = intRingLower + intPlanetLower / intRingUpper * intSunLower

                Case 9, 10, 11, 12 ' internal or external ring, sun and planet single gears case that is fixed, driver, or driven follower
                    ' full distance between ring and planet gears, planet gear does not rotate 
                    ' planetary arm, planet carrier, and revolving rotates

                    If objAssemblyGearTeq.colAssyPositions.Count < 4 Then Return Nothing

                    Dim objSun As Spur = Nothing, objRing As Spur = Nothing
                    Dim intSun As Integer, intRing As Integer

                    For Each apAsm As AssyPosition In objAssemblyGearTeq.colAssyPositions
                        If apAsm.GearType = Spur.GearType.Sun_Fixed Or apAsm.GearType = Spur.GearType.Sun_Driver Or apAsm.GearType = Spur.GearType.Sun_Follower Then objSun = apAsm.objComponent
                        If apAsm.GearType = Spur.GearType.Ring_Gear_Driver Or apAsm.GearType = Spur.GearType.Ring_Gear_Fixed Or apAsm.GearType = Spur.GearType.Ring_Gear_Follower Then objRing = apAsm.objComponent
                    Next
                    If objSun Is Nothing Or objRing Is Nothing Then Return dblPositions

                    intSun = objSun.intNumberOfTeeth
                    intRing = objRing.intNumberOfTeeth

                    ' Example: a sun of 24 and a ring of 72 give 96.
                    dblRingPlanet = intSun + intRing
            End Select

            ' Figure_5 and higher, including 30 and above, are spaced by GetPlanetAnglePosByDeg
            ' using dblRingPlanet. No case above sets dblRingPlanet for modes of 30 or more, so
            ' they pass 0. Modes 1 to 4 are spaced evenly instead.
            If objAssemblyGearTeq.PlanetMode >= Options.PlanetMode.Figure_5.GetHashCode Then
                For intSpace = 0 To objAssemblyGearTeq.intPlanets - 1 Step +1
                    ' determine the position of the planets based on mating failure (only if mating failure is not an error)
                    dblPlanetPosition = GetPlanetAnglePosByDeg(dblRingPlanet, intSpace, objAssemblyGearTeq.intPlanets)
                    ' add this to the locations 
                    dblPositions(intSpace) = dblPlanetPosition
                Next
            ElseIf objAssemblyGearTeq.PlanetMode > 0 And objAssemblyGearTeq.PlanetMode < 30 Then ' Special cases for the other planet figures
                ' determine the position of the planets based on mating angle 
                If intPlanets = Nothing Then intPlanets = 1
                dblDivisionDegree = 360 / intPlanets ' gives angular location of AP Planets
                ' The 0.00001 allowance keeps the last position when 360/n does not add up exactly
                ' in floating point, as with seven planets. Three planets give 0, 120 and 240.
                For dblPlanetPosition = 0 To 360 - dblDivisionDegree + 0.00001 Step dblDivisionDegree
                    ' add this to the locations 
                    dblPositions(intSpace) = dblPlanetPosition
                    intSpace += 1
                Next
            End If

            Return dblPositions
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : dblPlanetPosition
    ' date      : 2013.02.27
    ' purpose   : Indexed access to the planet positions.
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property dblPlanetPosition(index As Integer) As Double
        Get
            ' Nothing read as a Double is 0.0, so a missing array reports every planet at 0
            ' degrees.
            If dblPlanetPositions Is Nothing Then Return Nothing
            Return dblPlanetPositions(index)
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    ' procedure : SetPlanetaryAPs
    ' date      : 2013.02.27
    ' purpose   : Sets the planetary APs and mating angles according to the mode
    '---------------------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)>
    Public Sub SetPlanetaryAPs()
        Dim strPlanetPos As String = ""
        Dim dblPlanetLocations(intPlanets - 1) As Double, apArm As AssyPosition

        ' Compensate angles are in radians and mate angles in degrees, converted by dividing by
        ' pi/180: a carrier angle of pi/6 gives a mate angle of -30. Each figure returns quietly
        ' if a role position or its component is missing, which leaves the earlier angles in
        ' place.
        Select Case objAssemblyGearTeq.PlanetMode
            Case Options.PlanetMode.Figure_1 ' works
                ' fixed ring, planet carrier is primary driver, sun is a follower gear
                ' position sun, Arm, and Planets
                ' Gear = Arm(1+Ns/Nr) [relation between sun and planet teeth, positive spin direction]
                apArm = apPlanet_Carrier
                Dim objSun As AssyPosition = apSun
                Dim objPlanet1 As AssyPosition = apPlanet_1

                If apArm Is Nothing Or objSun Is Nothing Or objPlanet1 Is Nothing Then Return

                Dim objPlanetCarrier As PlanetCarrier = apArm.objComponent
                Dim objSunGear As Spur = objSun.objComponent
                Dim objPlanet As Spur = objPlanet1.objComponent

                If objPlanetCarrier Is Nothing Or objSunGear Is Nothing Or objPlanet Is Nothing Then Return

                Dim dblPlanetCarrierMating As Double
                Dim sngRatio As Single

                ' The sun sits at the origin and planet 1 sits on a circle of radius equal to its
                ' centre distance, at the carrier angle. Example: a distance of 2.0 at angle 0
                ' puts it at (2, 0).
                objSun.dblX = 0
                objSun.dblY = 0
                ' The ratio is held as a Single, so it carries less precision than the Double
                ' angles it scales. Example: sun 20 and planet 40 give 1.5.
                sngRatio = 1 + objSunGear.intNumberOfTeeth / objPlanet.intNumberOfTeeth
                objPlanet1.dblX = objPlanet1.dblCenterDistanceActual * Math.Cos(apArm.sngMateCompensateAngle)
                objPlanet1.dblY = objPlanet1.dblCenterDistanceActual * Math.Sin(apArm.sngMateCompensateAngle)
                objPlanet1.dblZ = objSun.dblZ + objPlanet1.dblZ
                dblPlanetCarrierMating = apArm.sngMateCompensateAngle * sngRatio
                ' Multiplied with the eccentricity of even teeth
                If IsEven(objPlanet.intNumberOfTeeth) Then
                    objPlanet1.sngMateCompensateAngle = -dblPlanetCarrierMating + Math.PI / objPlanet.intNumberOfTeeth
                Else
                    objPlanet1.sngMateCompensateAngle = -dblPlanetCarrierMating
                End If
                objSun.sngMateCompensateAngle = 0

                objPlanet1.sngMateAngle = -apArm.sngMateCompensateAngle / (Math.PI / 180) 'modulation


            Case Options.PlanetMode.Figure_2 ' works
                ' fixed sun, planet carrier is primary driver, planet is a revolving gear and drives the ring as follower
                ' position sun, Arm, and Planets
                ' Gear = Arm(1-Ns/Nr) [relation between sun and planet teeth, positive spin direction]
                apArm = apPlanet_Carrier
                Dim objRing As AssyPosition = apRing
                Dim objPlanet1 As AssyPosition = apPlanet_1

                If apArm Is Nothing Or objRing Is Nothing Or objPlanet1 Is Nothing Then Return

                Dim objPlanetCarrier As PlanetCarrier = apArm.objComponent
                Dim objRingGear As Spur = objRing.objComponent
                Dim objPlanet As Spur = objPlanet1.objComponent

                If objPlanetCarrier Is Nothing Or objRingGear Is Nothing Or objPlanet Is Nothing Then Return

                Dim dblPlanetCarrierMating As Double
                Dim sngNns As Double

                ' Example: ring 60 and planet 20 give a factor of 1 - 3 = -2 on the carrier angle.
                dblPlanetCarrierMating = apArm.sngMateCompensateAngle
                ' 1 driven by 2
                sngNns = dblPlanetCarrierMating * (1.0 - objRingGear.intNumberOfTeeth / objPlanet.intNumberOfTeeth)
                ' Multiplied with the eccentricity of even teeth
                objPlanet1.sngMateCompensateAngle = -(sngNns + Math.PI / objPlanet.intNumberOfTeeth)
                objRing.sngMateCompensateAngle = 0

                ' assign angles
                objPlanet1.sngMateAngle = apArm.sngMateCompensateAngle / (Math.PI / 180) 'modulation
                objPlanet1.sngMateAngle = -apArm.sngMateCompensateAngle / (Math.PI / 180) 'modulation


            Case Options.PlanetMode.Figure_5 ' works
                ' compound planet case that is fixed and external ringgear set drives ring case
                ' the compound planet = RingGearTeeth + 1stTeeth / 2ndTeeth * 1stDriverTeeth
                ' Pitch circle diameters are broken into fixed sun pitch radius 
                ' Relative angle between Ring(Case) and DrivingGear Follower
                ' Determine IDPlanet1 mating
                ' ID--Planet1 is a .intNumberOfTeeth number
                ' Determine ID Driver Gear mating
                ' Determine ID Follower mating
                ' using sun waist path, probably easier to do with fixed sun axis and different orientation path
                Dim dblAngle As Double = DefaultGTX.objSpurGear4.intNumberOfTeeth / DefaultGTX.objSpurGear3.intNumberOfTeeth * DefaultGTX.objAPPlanetCarrier.sngMateCompensateAngle - DefaultGTX.objAPPlanetCarrier.sngMateCompensateAngle

                If IsEven(DefaultGTX.objSpurGear3.intNumberOfTeeth) Then
                    DefaultGTX.objAPSpurGear3.sngMateCompensateAngle = dblAngle - Math.PI / DefaultGTX.objSpurGear3.intNumberOfTeeth
                    ' Gears 2 and 3 receive the same compensation, so they turn as one.
                    DefaultGTX.objAPSpurGear2.sngMateCompensateAngle = DefaultGTX.objAPSpurGear3.sngMateCompensateAngle
                Else
                    DefaultGTX.objAPSpurGear3.sngMateCompensateAngle = dblAngle
                    DefaultGTX.objAPSpurGear2.sngMateCompensateAngle = DefaultGTX.objAPSpurGear3.sngMateCompensateAngle
                End If

                dblAngle = DefaultGTX.objAPSpurGear2.sngMateCompensateAngle * -DefaultGTX.objSpurGear2.intNumberOfTeeth / DefaultGTX.objSpurGear1.intNumberOfTeeth - DefaultGTX.objAPPlanetCarrier.sngMateCompensateAngle * (1.0 + DefaultGTX.objSpurGear2.intNumberOfTeeth / DefaultGTX.objSpurGear1.intNumberOfTeeth)

                If IsEven(DefaultGTX.objSpurGear3.intNumberOfTeeth) Then
                    If IsEven(DefaultGTX.objSpurGear2.intNumberOfTeeth) Then
                        DefaultGTX.objAPSpurGear1.sngMateCompensateAngle = dblAngle + Math.PI / DefaultGTX.objSpurGear1.intNumberOfTeeth
                    Else
                        DefaultGTX.objAPSpurGear1.sngMateCompensateAngle = dblAngle
                    End If
                    DefaultGTX.objAPSpurGear4.sngMateCompensateAngle = 0
                Else
                    If IsEven(DefaultGTX.objSpurGear2.intNumberOfTeeth) Then
                        DefaultGTX.objAPSpurGear1.sngMateCompensateAngle = dblAngle + Math.PI / DefaultGTX.objSpurGear1.intNumberOfTeeth
                    Else
                        DefaultGTX.objAPSpurGear1.sngMateCompensateAngle = dblAngle
                    End If
                    DefaultGTX.objAPSpurGear4.sngMateCompensateAngle = Math.PI / DefaultGTX.objSpurGear4.intNumberOfTeeth
                End If

                dblAngle = DefaultGTX.objAPPlanetCarrier.sngMateCompensateAngle * (1.0 + (DefaultGTX.objSpurGear1.intNumberOfTeeth * DefaultGTX.objSpurGear3.intNumberOfTeeth) / (DefaultGTX.objSpurGear2.intNumberOfTeeth * DefaultGTX.objSpurGear4.intNumberOfTeeth))

                DefaultGTX.objAPSpurGear2.sngMateAngle = -DefaultGTX.objAPPlanetCarrier.sngMateCompensateAngle / (Math.PI / 180) 'modulation
                DefaultGTX.objAPSpurGear4.sngMateAngle = -DefaultGTX.objAPPlanetCarrier.sngMateCompensateAngle / (Math.PI / 180) 'modulation
                DefaultGTX.objAPSpurGear2.sngMateAngle = -DefaultGTX.objAPPlanetCarrier.sngMateCompensateAngle / (Math.PI / 180) 'modulation
                DefaultGTX.objAPSpurGear4.sngMateAngle = -DefaultGTX.objAPPlanetCarrier.sngMateCompensateAngle / (Math.PI / 180) 'modulation

            Case Options.PlanetMode.Figure_6 ' commonly used, works
                ' compound planets that are fixed and driven by gear set
                ' fixed sun is driven by the driven gear set where planet1 is attached to planet carrier,
                ' planet 2 rotates with planet 1 meshing with driving ring gear.
                ' Determine ID planet arm mating
                ' ID--Planet2 is a gear mate with drive gear
                ' ID--Planet1 is a gear mate with follower gear, 
                ' both Planet1 and Planet2 have same rotational mating
                ' ID--Ring is a gear mate with Planet2,
                ' The ring type is drive gear.
                apArm = apPlanet_Carrier
                Dim objRing As AssyPosition = apRing
                Dim objPlanet1 As AssyPosition = apPlanet_1
                Dim objPlanet2 As AssyPosition = apPlanet_2
                Dim objSun As AssyPosition = apSun

                If apArm Is Nothing Or objRing Is Nothing Or objPlanet1 Is Nothing Or objPlanet2 Is Nothing Or objSun Is Nothing Then Return

                Dim objPlanetCarrier As PlanetCarrier = apArm.objComponent
                Dim objRingGear As Spur = objRing.objComponent
                Dim objPlanet As Spur = objPlanet1.objComponent
                Dim objPlanet_2 As Spur = objPlanet2.objComponent
                Dim objSunGear As Spur = objSun.objComponent

                If objPlanetCarrier Is Nothing Or objRingGear Is Nothing Or objPlanet Is Nothing Or objPlanet_2 Is Nothing Or objSunGear Is Nothing Then Return

                Dim dblPlanetCarrierMating As Double, dblSunMating As Double, dblRingGearMating As Double

                objSun.sngMateCompensateAngle = 0
                dblPlanetCarrierMating = apArm.sngMateCompensateAngle
                dblSunMating = -dblPlanetCarrierMating * (1.0 + objSunGear.intNumberOfTeeth / objPlanet.intNumberOfTeeth)
                ' Even teeth
                If IsEven(objPlanet.intNumberOfTeeth) Then
                    objSun.sngMateCompensateAngle = 0.0
                Else
                    objSun.sngMateCompensateAngle = Math.PI / objSunGear.intNumberOfTeeth
                End If
                If IsEven(objPlanet.intNumberOfTeeth) Then
                    objPlanet1.sngMateCompensateAngle = dblSunMating + Math.PI / objPlanet.intNumberOfTeeth
                Else
                    objPlanet1.sngMateCompensateAngle = dblSunMating + Math.PI / objPlanet.intNumberOfTeeth
                End If
                ' Planet 2 copies planet 1 because the compound planets rotate together.
                objPlanet2.sngMateCompensateAngle = objPlanet1.sngMateCompensateAngle
                ' Determine the gear type of Ring
                dblSunMating = dblPlanetCarrierMating * (1.0 + (objSunGear.intNumberOfTeeth * objPlanet_2.intNumberOfTeeth) / (objPlanet.intNumberOfTeeth * objRingGear.intNumberOfTeeth))
                ' A half ring tooth, scaled by the planet 1 to planet 2 tooth ratio.
                dblRingGearMating = Math.PI / (objRingGear.intNumberOfTeeth * (objPlanet.intNumberOfTeeth / objPlanet_2.intNumberOfTeeth))
                objRing.sngMateCompensateAngle = dblSunMating - dblRingGearMating + Math.PI / objRingGear.intNumberOfTeeth
                objPlanet1.sngMateAngle = -apArm.sngMateCompensateAngle / (Math.PI / 180) 'modulation
                objRing.sngMateAngle = -apArm.sngMateCompensateAngle / (Math.PI / 180) 'modulation


            Case Options.PlanetMode.Figure_7
                ' compound planets that fixed and driven by gear set
                ' ring gear drives the planet carrier and is fixed at the planet carrier centerline.
                ' planet1 is mated with the driving gear and planet2 rotates with planet1
                ' planet1 is a gear mated with driven gear
                ' V_Carrier * Dr_Follower (1+N2*N4/N3*N5)
                ' ID--Carrier is a gear mate with drive gear
                ' Determine ID Driving Gear mating
                ' Determine ID Follower Follower mating
                ' ID--Planet1 is a gear mate with ring gear, both have same rotational mating
                ' ID--Planet2 is a gear mate with sun gear
                ' ID--Ring is a gear 
                apArm = apPlanet_Carrier
                Dim objRing As AssyPosition = apRing
                Dim objPlanet1 As AssyPosition = apPlanet_1
                Dim objPlanet2 As AssyPosition = apPlanet_2
                Dim objSun As AssyPosition = apSun

                If apArm Is Nothing Or objRing Is Nothing Or objPlanet1 Is Nothing Or objPlanet2 Is Nothing Or objSun Is Nothing Then Return

                Dim objPlanetCarrier As PlanetCarrier = apArm.objComponent
                Dim objRingGear As Spur = objRing.objComponent
                Dim objPlanet As Spur = objPlanet1.objComponent
                Dim objPlanet2Gear As Spur = objPlanet2.objComponent
                Dim objSunGear As Spur = objSun.objComponent

                If objPlanetCarrier Is Nothing Or objRingGear Is Nothing Or objPlanet Is Nothing Or objPlanet2Gear Is Nothing Or objSunGear Is Nothing Then Return

                Dim dblPlanetCarrierMating As Double = objSunGear.intNumberOfTeeth / objPlanet.intNumberOfTeeth * (objPlanet2Gear.intNumberOfTeeth / objRingGear.intNumberOfTeeth) * objSun.sngMateCompensateAngle
                dblPlanetCarrierMating = dblPlanetCarrierMating - dblPlanetCarrierMating * (1 / (1 + (objPlanet.intNumberOfTeeth * objRingGear.intNumberOfTeeth / (objPlanet2Gear.intNumberOfTeeth * objSunGear.intNumberOfTeeth))))
                Dim dblPlanetMating As Double = 1 + objPlanet.intNumberOfTeeth * objRingGear.intNumberOfTeeth / (objPlanet2Gear.intNumberOfTeeth * objSunGear.intNumberOfTeeth)

                ' The carrier angle is derived from the sun angle divided by the Figure_7 ratio,
                ' and it must be stored before the mate angles below read it.
                apArm.sngMateCompensateAngle = -objSun.sngMateCompensateAngle / dblPlanetMating

                dblPlanetCarrierMating = -(objRingGear.intNumberOfTeeth / objPlanet2Gear.intNumberOfTeeth * dblPlanetCarrierMating - dblPlanetCarrierMating)
                ' Multiplied with the eccentricity of even teeth
                If IsEven(objPlanet.intNumberOfTeeth) Then
                    objPlanet1.sngMateCompensateAngle = dblPlanetCarrierMating - Math.PI / objPlanet.intNumberOfTeeth
                Else
                    objPlanet1.sngMateCompensateAngle = dblPlanetCarrierMating
                End If

                objPlanet2.sngMateCompensateAngle = objPlanet1.sngMateCompensateAngle

                ' Determine the gear type of Ring
                Dim dblSunMating As Double = 0
                dblSunMating = Math.PI / (objRingGear.intNumberOfTeeth * (objPlanet.intNumberOfTeeth / objPlanet2Gear.intNumberOfTeeth))
                ' An odd planet tooth count drops the scaled half-tooth offset on the ring.
                If Not IsEven(objPlanet.intNumberOfTeeth) Then dblSunMating = 0

                objRing.sngMateCompensateAngle = dblSunMating + Math.PI / objRingGear.intNumberOfTeeth

                objPlanet1.sngMateAngle = -apArm.sngMateCompensateAngle / (Math.PI / 180) 'modulation
                objRing.sngMateAngle = -apArm.sngMateCompensateAngle / (Math.PI / 180) 'modulation


            Case Options.PlanetMode.Figure_8
                ' compound planet case that is fixed and driven by internal ring set gear
                ' planet carrier drives the external gear stage case driver
                ' fixed planet carrier drives sun and planet gear is mated with the first stage pinion, and planet is mated with ring gear which is the driven
                ' V_Ring * Dr_Follower (1+N3*N4/N5*N2)
                ' Determine ID Gear of Planet mating
                ' Determine ID Follower Gear mating
                ' ID--Planet1 is a gear mate with ring
                ' ID--Planet2 is a gear mate with sun gear
                ' Determine ID Sun Gear of Planet1 mating
                apArm = apPlanet_Carrier
                Dim objRing As AssyPosition = apRing
                Dim objPlanet1 As AssyPosition = apPlanet_1
                Dim objPlanet2 As AssyPosition = apPlanet_2
                Dim objSun As AssyPosition = apSun

                If apArm Is Nothing Or objRing Is Nothing Or objPlanet1 Is Nothing Or objPlanet2 Is Nothing Or objSun Is Nothing Then Return

                Dim objPlanetCarrier As PlanetCarrier = apArm.objComponent
                Dim objRingGear As Spur = objRing.objComponent
                Dim objPlanet As Spur = objPlanet1.objComponent
                Dim objPlanet2Gear As Spur = objPlanet2.objComponent
                Dim objSunGear As Spur = objSun.objComponent

                If objPlanetCarrier Is Nothing Or objRingGear Is Nothing Or objPlanet Is Nothing Or objPlanet2Gear Is Nothing Or objSunGear Is Nothing Then Return

                Dim dblPlanetCarrierMating As Double
                ' This is the reciprocal of the Figure_8 gear ratio. The carrier angle follows
                ' from the ring angle and is stored before the planets use it.
                Dim dblPlanetMating As Double = 1 / (1 + (objPlanet.intNumberOfTeeth * objSunGear.intNumberOfTeeth / (objPlanet2Gear.intNumberOfTeeth * objRingGear.intNumberOfTeeth)))
                dblPlanetCarrierMating = objRing.sngMateCompensateAngle * dblPlanetMating
                apArm.sngMateCompensateAngle = dblPlanetCarrierMating
                dblPlanetCarrierMating = dblPlanetCarrierMating * (1.0 + objSunGear.intNumberOfTeeth / objPlanet2Gear.intNumberOfTeeth)
                objPlanet1.sngMateCompensateAngle = -dblPlanetCarrierMating + Math.PI / objPlanet.intNumberOfTeeth
                objPlanet2.sngMateCompensateAngle = objPlanet1.sngMateCompensateAngle
                dblPlanetMating = Math.PI / (objSunGear.intNumberOfTeeth * (objPlanet.intNumberOfTeeth / objPlanet2Gear.intNumberOfTeeth))
                ' Determine the gear type of Sun
                If IsEven(objPlanet2Gear.intNumberOfTeeth) Then
                    objSun.sngMateCompensateAngle = -dblPlanetMating + Math.PI / objSunGear.intNumberOfTeeth
                Else
                    objSun.sngMateCompensateAngle = -dblPlanetMating
                End If

                objPlanet1.sngMateAngle = -apArm.sngMateCompensateAngle / (Math.PI / 180) 'modulation
                objPlanet2.sngMateAngle = -apArm.sngMateCompensateAngle / (Math.PI / 180) 'modulation
                ' The sun's mate angle is offset half a turn from the planets'.
                objSun.sngMateAngle = -apArm.sngMateCompensateAngle / (Math.PI / 180) + 180 'modulation


            Case Options.PlanetMode.Figure_9
                ' fixed sun, ring is driven, planet arm is follower
                ' sun is fix and aligned with the planet carrier.
                ' there is no planet carrier mating reference
                ' planet and ring meshes at the pitch line
                ' Gear = Carrier(1+Ns/Nr) [relation between sun and planet teeth, positive spin direction]
                ' Determine ID Driven Ring mating
                ' ID--Planet1 is a gear mate with follower gear, both have same rotational mating
                ' ID--Ring is a gear mate with planet
                ' ID--Sun is a gear mate with planet
                apArm = apPlanet_Carrier
                Dim objRing As AssyPosition = apRing
                Dim objPlanet1 As AssyPosition = apPlanet_1
                Dim objSun As AssyPosition = apSun

                If apArm Is Nothing Or objRing Is Nothing Or objPlanet1 Is Nothing Or objSun Is Nothing Then Return

                Dim objPlanetCarrier As PlanetCarrier = apArm.objComponent
                Dim objRingGear As Spur = objRing.objComponent
                Dim objPlanet As Spur = objPlanet1.objComponent
                Dim objSunGear As Spur = objSun.objComponent

                If objPlanetCarrier Is Nothing Or objRingGear Is Nothing Or objPlanet Is Nothing Or objSunGear Is Nothing Then Return

                ' This is the Figure_9 ratio. Example: sun 24 and ring 72 give 1.3333, which
                ' scales the carrier angle onto the ring.
                Dim dblPlanetMating As Single = 1 + objSunGear.intNumberOfTeeth / objRingGear.intNumberOfTeeth

                objPlanet1.sngMateCompensateAngle = -apArm.sngMateCompensateAngle * (1 + objSunGear.intNumberOfTeeth / objPlanet.intNumberOfTeeth) + Math.PI / objPlanet.intNumberOfTeeth
                objPlanet1.sngMateAngle = -apArm.sngMateCompensateAngle / (Math.PI / 180) 'modulation

                objRing.sngMateCompensateAngle = apArm.sngMateCompensateAngle * dblPlanetMating

                If IsEven(objPlanet.intNumberOfTeeth) Then
                    objSun.sngMateCompensateAngle = 0
                Else
                    objSun.sngMateCompensateAngle = Math.PI / objSunGear.intNumberOfTeeth
                End If
                objSun.sngMateAngle = -apArm.sngMateCompensateAngle / (Math.PI / 180) + 180 'modulation

            Case Options.PlanetMode.Figure_10
                ' fixed sun, ring is driver, planet arm is follower
                ' sun is fix and aligned with the planet carrier.
                ' there is no planet carrier mating reference
                ' planet and ring meshes at the pitch line
                ' Carrier = Gear/(1+Ns/Nr) [relation between sun and planet teeth, positive spin direction]
                ' Determine ID Driven Ring mating
                ' ID--Planet is a gear mate with follower gear, both have same rotational mating
                ' ID--Ring is a gear mate with planet
                ' ID--Sun is a gear mate with planet
                apArm = apPlanet_Carrier
                Dim objRing As AssyPosition = apRing
                Dim objPlanet1 As AssyPosition = apPlanet_1
                Dim objSun As AssyPosition = apSun

                If apArm Is Nothing Or objRing Is Nothing Or objPlanet1 Is Nothing Or objSun Is Nothing Then Return

                Dim objPlanetCarrier As PlanetCarrier = apArm.objComponent
                Dim objRingGear As Spur = objRing.objComponent
                Dim objPlanet As Spur = objPlanet1.objComponent
                Dim objSunGear As Spur = objSun.objComponent

                If objPlanetCarrier Is Nothing Or objRingGear Is Nothing Or objPlanet Is Nothing Or objSunGear Is Nothing Then Return

                Dim dblPlanetMating As Single = 1 + objRingGear.intNumberOfTeeth / objSunGear.intNumberOfTeeth
                ' Example: ring 72 and sun 24 give a ratio of 4, so a sun angle of 1 rad sets the
                ' carrier to 0.25 rad.
                Dim dblRatio As Single = 1 / dblPlanetMating
                Dim dblPlanetCarrier As Single = objSun.sngMateCompensateAngle * dblRatio
                apArm.sngMateCompensateAngle = dblPlanetCarrier
                objPlanet1.sngMateCompensateAngle = -dblPlanetCarrier * (1 + objSunGear.intNumberOfTeeth / objPlanet.intNumberOfTeeth) + Math.PI / objPlanet.intNumberOfTeeth
                ' Multiplied with the eccentricity of even teeth
                If IsEven(objPlanet.intNumberOfTeeth) Then
                    objPlanet1.sngMateCompensateAngle = dblPlanetCarrier - dblPlanetCarrier * (objRingGear.intNumberOfTeeth / objPlanet.intNumberOfTeeth) + Math.PI / objPlanet.intNumberOfTeeth
                    objRing.sngMateCompensateAngle = 0
                Else
                    objPlanet1.sngMateCompensateAngle = dblPlanetCarrier - dblPlanetCarrier * (objRingGear.intNumberOfTeeth / objPlanet.intNumberOfTeeth)
                    objRing.sngMateCompensateAngle = Math.PI / objRingGear.intNumberOfTeeth
                End If
                objPlanet1.sngMateAngle = apArm.sngMateCompensateAngle / (Math.PI / 180) 'modulation
                objRing.sngMateAngle = apArm.sngMateCompensateAngle / (Math.PI / 180) 'modulation

            Case Options.PlanetMode.Figure_11
                ' fixed ring, sun is driver, planet arm is follower
                ' sun is driver and aligned with the planet carrier.
                ' there is no planet carrier mating reference.
                ' planet and sun meshes at the pitch line
                ' angle location are relative to one another.
                ' Gear = Carrier(1+Ns/Nr) [relation between sun and planet teeth, positive spin direction]
                ' Determine ID Driven Ring mating
                ' ID--Planet is a gear mate with follower gear, both have same rotational mating
                ' ID--Ring is a gear mate with planet
                ' ID--Sun is a gear mate with planet
                apArm = apPlanet_Carrier
                Dim objRing As AssyPosition = apRing
                Dim objPlanet1 As AssyPosition = apPlanet_1
                Dim objSun As AssyPosition = apSun

                If apArm Is Nothing Or objRing Is Nothing Or objPlanet1 Is Nothing Or objSun Is Nothing Then Return

                Dim objPlanetCarrier As PlanetCarrier = apArm.objComponent
                Dim objRingGear As Spur = objRing.objComponent
                Dim objPlanet As Spur = objPlanet1.objComponent
                Dim objSunGear As Spur = objSun.objComponent

                If objPlanetCarrier Is Nothing Or objRingGear Is Nothing Or objPlanet Is Nothing Or objSunGear Is Nothing Then Return

                Dim dblPlanetMating As Single = 1 + objSunGear.intNumberOfTeeth / objRingGear.intNumberOfTeeth
                Dim dblRatio As Single = 1 / dblPlanetMating
                ' The carrier angle comes from the ring angle divided by 1 + S/R and is stored for
                ' the mate angles below.
                Dim dblPlanetCarrier As Single = objRing.sngMateCompensateAngle * dblRatio
                objPlanet1.sngMateCompensateAngle = dblPlanetCarrier - dblPlanetCarrier * (objRingGear.intNumberOfTeeth / objPlanet.intNumberOfTeeth) + Math.PI / objPlanet.intNumberOfTeeth
                apArm.sngMateCompensateAngle = dblPlanetCarrier 'Carrier = Gear/(1+Ns/Nr) [relation between sun and planet teeth, positive spin direction]
                objPlanet1.sngMateAngle = -apArm.sngMateCompensateAngle / (Math.PI / 180) 'modulation
                objSun.sngMateAngle = -apArm.sngMateCompensateAngle / (Math.PI / 180) + 180 'modulation


                If IsEven(objPlanet.intNumberOfTeeth) Then
                    objSun.sngMateCompensateAngle = 0
                Else
                    objSun.sngMateCompensateAngle = Math.PI / objSunGear.intNumberOfTeeth
                End If

            Case Options.PlanetMode.Figure_12
                apArm = apPlanet_Carrier
                Dim objRing As AssyPosition = apRing
                Dim objPlanet1 As AssyPosition = apPlanet_1
                Dim objSun As AssyPosition = apSun

                If apArm Is Nothing Or objRing Is Nothing Or objPlanet1 Is Nothing Or objSun Is Nothing Then Return

                Dim objPlanetCarrier As PlanetCarrier = apArm.objComponent
                Dim objRingGear As Spur = objRing.objComponent
                Dim objPlanet As Spur = objPlanet1.objComponent
                Dim objSunGear As Spur = objSun.objComponent

                If objPlanetCarrier Is Nothing Or objRingGear Is Nothing Or objPlanet Is Nothing Or objSunGear Is Nothing Then Return

                Dim dblPlanetMating As Single = 1 + objRingGear.intNumberOfTeeth / objSunGear.intNumberOfTeeth
                If IsEven(objPlanet.intNumberOfTeeth) Then
                    objPlanet1.sngMateCompensateAngle = apArm.sngMateCompensateAngle - apArm.sngMateCompensateAngle * (objRingGear.intNumberOfTeeth / objPlanet.intNumberOfTeeth) + Math.PI / objPlanet.intNumberOfTeeth
                    ' The sun turns at the carrier angle times 1 + R/S, the same factor as the
                    ' Figure_12 ratio. An odd planet adds a half sun tooth.
                    objSun.sngMateCompensateAngle = apArm.sngMateCompensateAngle * (1 + objRingGear.intNumberOfTeeth / objSunGear.intNumberOfTeeth)
                    objRing.sngMateCompensateAngle = 0
                Else
                    objPlanet1.sngMateCompensateAngle = apArm.sngMateCompensateAngle - apArm.sngMateCompensateAngle * (objRingGear.intNumberOfTeeth / objPlanet.intNumberOfTeeth) + Math.PI / objPlanet.intNumberOfTeeth
                    objSun.sngMateCompensateAngle = apArm.sngMateCompensateAngle * (1 + objRingGear.intNumberOfTeeth / objSunGear.intNumberOfTeeth) + Math.PI / objSunGear.intNumberOfTeeth
                    objRing.sngMateCompensateAngle = 0
                End If
                objPlanet1.sngMateAngle = apArm.sngMateCompensateAngle / (Math.PI / 180) 'modulation
                objRing.sngMateAngle = apArm.sngMateCompensateAngle / (Math.PI / 180) 'modulation

            Case Options.PlanetMode.Figure_30 ' works
                ' planet carrier case that is fixed is a driver and driving planet with fixed ring, sun is follower
                ' planet relative angle for angular position
                apArm = apPlanet_Carrier
                Dim objRing As AssyPosition = apRing
                Dim objPlanet1 As AssyPosition = apPlanet_1

                If apArm Is Nothing Or objRing Is Nothing Or objPlanet1 Is Nothing Then Return

                Dim objPlanetCarrier As PlanetCarrier = apArm.objComponent
                Dim objRingGear As Spur = objRing.objComponent
                Dim objPlanet As Spur = objPlanet1.objComponent

                If objPlanetCarrier Is Nothing Or objRingGear Is Nothing Or objPlanet Is Nothing Then Return

                Dim dblPlanetCarrierMating As Double
                Dim sngNns As Double

                dblPlanetCarrierMating = apArm.sngMateCompensateAngle
                ' 1 driven by 2
                sngNns = dblPlanetCarrierMating * (1.0 - objRingGear.intNumberOfTeeth / objPlanet.intNumberOfTeeth)
                ' Multiplied with the eccentricity of even teeth
                objPlanet1.sngMateCompensateAngle = -(sngNns + Math.PI / objPlanet.intNumberOfTeeth)
                ' Same calculation as Figure_2.
                objRing.sngMateCompensateAngle = 0

                ' assign angles
                objPlanet1.sngMateAngle = apArm.sngMateCompensateAngle / (Math.PI / 180) 'modulation
                objPlanet1.sngMateAngle = -apArm.sngMateCompensateAngle / (Math.PI / 180) 'modulation

            Case 3, 4 ' no result

            Case Else ' ordinary planets 3, 4, 13 and above are not designed or published data 

        End Select
    End Sub

    '---------------------------------------------------------------------------------------
    ' procedure : ResetPlanetSearch
    ' date      : 2016.02.02
    ' purpose   : Resets the planet search.
    '---------------------------------------------------------------------------------------
    Public Sub ResetPlanetSearch()
        ' -1 is the value the field starts with, so this returns the search to its initial state.
        m_intIsPlanetary = -1 'reset search
    End Sub


End Class
