' Holds the design parameters of a chain sprocket on top of the inherited hub and bore data, and
' presents them in a property grid. Most setters do nothing while blnLocked is set. Length
' properties are shown as strings formatted with strDecimals and LengthUnits, and their setters
' parse input with ExtractLinearValue, storing a value only when parsing succeeds. Some getters
' also set or clear numbered entries in strWarnings each time the grid reads them. Keyway type,
' profile choice, serial number and notes live in the reserved stream fields. Changing Units
' converts the hub dimensions through SwitchUnits.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports GearTrax.OrderedPropertyGrid

<Serializable(), TypeConverter(GetType(PropertySorter))> Partial Public Class Sprocket
	Inherits GearTrax.HubBore
	
	Private m_blnFlipBeltSide As Boolean 'Belt should face the another direction.
	Private m_blnDriving As Boolean 'TRUE means the component used to drive the belt.  FALSE means driven
	Private m_blnUseBeltThickness As Boolean 'Use belt thickness when creating pulleys
	Private m_blnEngageBelt As Boolean 'belt should engage or not engage the pulley
	Private m_dblBeltLength As Double 'Total length around of belt
	''' <summary>
	''' A new sprocket starts with this chain number, a single strand and 20 teeth.
	''' </summary>
	Private m_intChainNumber As ChainNumber = ChainNumber.ANSI_25__ISO_04C_Chain
	Private m_blnPointedTooth As Boolean
	Private m_blnDoublePitchSingleDuty As Boolean
	Private m_strSeries As String
	Private m_intSeries As Integer
	Private m_intNumberOfStrands As Integer = 1
	Private m_intNumberOfTeeth As Integer = 20
	Private m_dblChainPitch As Double
	''' <summary>
	''' Four width slots, indexed 0 through 3 by intMultiStrandFactor in the Sprocket_Width setter;
	''' any index outside that range would fail.
	''' </summary>
	Private m_dblSprocketWidth(3) As Double
	Private m_dblSprocketThickness As Double
	Private m_dblCutDepth As Double
	Private m_OD As Double
	Private m_K(1) As Double
	Private m_dblCenterDistance As Double
	Private m_sOverSizedHubClearance As Double
	Private m_strTeethToPattern As String
	Private m_bSprocketDoublePitch As Boolean
	''' <summary>
	''' Not persisted, so after deserialization this and the next collection are Nothing until
	''' something assigns them.
	''' </summary>
	<NonSerialized()> Private m_colToothEntities As Collection
	<NonSerialized()> Private m_colRevolveEntities As Collection
	Public Bushing As New Bushing
	''' <summary>
	''' Single-element coordinate arrays; the sngX, sngY and sngZ setters replace the whole array
	''' rather than copying into it.
	''' </summary>
	Private m_sngX(0) As Single
	Private m_sngY(0) As Single
	Private m_sngZ(0) As Single
	Private m_dblRollerDiameter As Double
	Public Annotation As New AnnotationSprocket()
	Private m_dblRPM(0) As Double
	''' <summary>
	''' Written by the colAuxiliarySketch setter, but that property's getter builds a fresh
	''' collection and does not read this field.
	''' </summary>
	Private m_colAuxiliarySketch As Collection
	Private m_KeywayPosition As KeywayPos = KeywayPos.On_Space_Center

	' For an undefined purpose we use streams.  Streams are not backward comptatible.  
	'If you edit the GearTrax code do not add any new variables below.  If you want 
	'to use one of the 10 integer streams, or the 10 double streams please do so. 
	'Shrink the above variables or arrays by an equivalent amount that you add here.
	Private m_intStream(9) As Integer '0 =Keyway, 1= Pitchline/tip flank profile
	''' <summary>
	''' Ten reserved doubles kept for the stream layout described above.
	''' </summary>
	Private m_dblStream(9) As Double
	''' <summary>
	''' m_strStream1 receives the registration serial number in the Chain_Number setter, and
	''' m_strStream2 holds the notes text.
	''' </summary>
	Private m_strStream0, m_strStream1, m_strStream2, m_strStream3, m_strStream4, m_strStream5, m_strStream6 As String
	Private m_strStream7, m_strStream8, m_strStream9 As String

	''' <summary>
	''' Not persisted, so a deserialized sprocket has planet mode None.
	''' </summary>
	<NonSerialized()> Private Planet_Mode As Options.PlanetMode = Options.PlanetMode.None

	''' <summary>
	''' Only the name is set here; every other field keeps its declared initializer.
	''' </summary>
	Public Sub New(ByVal Name As String)
		
		
		m_strName = Name
	End Sub

	<System.ComponentModel.Category("a Standard"), System.ComponentModel.Description("Defines the ANSI or DIN chain number for this component and all chain mated components."), OrderedPropertyGrid.PropertyOrder(0)> _
	Public Property Chain_Number() As ChainNumber
		Get
			Return m_intChainNumber
		End Get
		Set(ByVal value As ChainNumber)
			' SetAllMateChainNumbers runs after the field is updated, so it sees the new chain
			' number.
			If Not blnLocked Then
				m_intChainNumber = value
				SetAllMateChainNumbers(Me)
			End If
			' Runs even when the part is locked, so every assignment stores the serial number,
			' whether or not the chain number changes.
			m_strStream1 = objRegistration.Serial_Number
		End Set
	End Property

	<System.ComponentModel.Category("b Tooth Creation"), System.ComponentModel.Description("Defines if the chain is single or double duty."), OrderedPropertyGrid.PropertyOrder(10)> _
	Public Property Chain_Series() As Series
		Get
			' The series is kept as its numeric text and converted back here; if it was never set,
			' CInt of Nothing yields series 0.
			Return CInt(m_strSeries)
		End Get
		Set(ByVal value As Series)
			If Not blnLocked Then
				m_strSeries = value
				' For an Integer-based enum GetHashCode returns the underlying value, so
				' m_intSeries is the series number. Number_of_Strands uses it as the K index.
				m_intSeries = value.GetHashCode()
			End If
		End Set
	End Property

	<System.ComponentModel.Category("b Tooth Creation"), System.ComponentModel.Description("Defines if the component is double pitch, single duty."), OrderedPropertyGrid.PropertyOrder(11)> _
	Public Property Double_Pitch_Single_Duty() As Boolean
		Get
			Return m_blnDoublePitchSingleDuty
		End Get
		Set(ByVal value As Boolean)
			If Not blnLocked Then
				m_blnDoublePitchSingleDuty = value
			End If
		End Set
	End Property


	<System.ComponentModel.Category("b Tooth Creation"), System.ComponentModel.Description("Defines if the component should be created with a pointed tooth."), OrderedPropertyGrid.PropertyOrder(12)> _
	Public Property Pointed_Tooth() As Boolean
		Get
			Return m_blnPointedTooth
		End Get
		Set(ByVal value As Boolean)
			If Not blnLocked Then
				m_blnPointedTooth = value
			End If
		End Set
	End Property
	<System.ComponentModel.Category("b Tooth Creation"), System.ComponentModel.Description("Defines if the component should be created with a pointed tooth."), OrderedPropertyGrid.PropertyOrder(12)> _
	Public Property Cycloidal_Tangential() As Boolean
		Get
			' Stream slot 1 holds a 0 or 1 flag; any nonzero value reads back as True.
			If m_intStream(1) = 0 Then Return False Else Return True
		End Get
		Set(ByVal value As Boolean)
			If Not blnLocked Then
				If value = True Then
					m_intStream(1) = 1
				Else
					m_intStream(1) = 0
				End If
			End If
		End Set
	End Property


	<Category("b Part Modeling"), Description("Sets the number of teeth to pattern when creating the model in CAD.  The default is the number of teeth.  Set this to a lower number to speed up the model creation if the number of teeth in the component is large."), OrderedPropertyGrid.PropertyOrder(13)>
	Public Property Teeth_To_Pattern() As TeethToPattern
		Get
			' Stored as text like Chain_Series; unlike most setters here, this one ignores
			' blnLocked.
			Return CInt(m_strTeethToPattern)
		End Get
		Set(ByVal value As TeethToPattern)
			m_strTeethToPattern = value
		End Set
	End Property

	<System.ComponentModel.Category("c Chain/Sprocket Data"), System.ComponentModel.Description("This is a read only value unless the Special ASA standard is selected."), OrderedPropertyGrid.PropertyOrder(20)> _
	Public Property Chain_Pitch() As String
		Get
			' Warning slot 47 is rewritten on every read. Rounding to five places treats pitches
			' below 0.000005 as zero; for example, 0.000004 rounds to 0 and raises the warning.
			Const lngTBD As Int16 = 47
			If Chain_Number = ChainNumber.Special_geometry_ASA Then
				If Math.Round(dblChainPitch, 5) = 0.0R Then
					strWarnings(lngTBD) = "Special geometry ASA is specified but the chain pitch is set to 0.0000."
				Else
					strWarnings(lngTBD) = ""
				End If
			Else
				strWarnings(lngTBD) = ""
			End If
			' The decimals pattern and the units text are joined into one format string, so the
			' unit suffix appears in the displayed value.
			Return Format(dblChainPitch, strDecimals & LengthUnits)
		End Get
		Set(ByVal Value As String)
			Dim dblVal As Double, blnOK As Boolean
			If Not blnLocked Then
				' The value is assigned only when blnOK comes back True, so text that cannot be
				' parsed leaves the pitch unchanged.
				ExtractLinearValue(Value, dblVal, 4, LengthUnits, blnOK)
				If blnOK = True Then dblChainPitch = dblVal
			End If
		End Set
	End Property
	<System.ComponentModel.Category("c Chain/Sprocket Data"), System.ComponentModel.Description("Defines the number of teeth for this component."), OrderedPropertyGrid.PropertyOrder(21)> _
	Public Property Number_of_Teeth() As Integer
		Get
			Return m_intNumberOfTeeth
		End Get
		Set(ByVal Value As Integer)
			If Not blnLocked Then
				' Values below 6 are raised to 6, but values above objOptions.intMaxNumTeeth are
				' dropped rather than clamped. Entering 3 stores 6; if the maximum is 200,
				' entering 250 keeps the old count.
				If Value < 6 Then Value = 6
				If Value <= objOptions.intMaxNumTeeth Then m_intNumberOfTeeth = Value
			End If
		End Set
	End Property


    <System.ComponentModel.Category("c Chain/Sprocket Data"), System.ComponentModel.Description("This is a read only value unless the Special ASA standard is selected."), OrderedPropertyGrid.PropertyOrder(23)> _
    Public Property Roller_Diameter() As String
        Get
            ' Same check as Chain_Pitch, using warning slot 48 for the roller diameter.
            Const lngTBD As Int16 = 48
            If Chain_Number = ChainNumber.Special_geometry_ASA Then
                If Math.Round(dblRollerDiameter, 5) = 0.0R Then
                    strWarnings(lngTBD) = "Special geometry ASA is specified but the roller diameter is set to 0.0000."
                Else
                    strWarnings(lngTBD) = ""
                End If
            Else
                strWarnings(lngTBD) = ""
            End If
            Return Format(dblRollerDiameter, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblVal As Double, blnOK As Boolean
            If Not blnLocked Then
                ExtractLinearValue(value, dblVal, 4, LengthUnits, blnOK)
                If blnOK Then dblRollerDiameter = dblVal
            End If
        End Set
    End Property
    <System.ComponentModel.Category("c Chain/Sprocket Data"), System.ComponentModel.Description("Defines the number of strands for this component.  Some standards do not allow multiple strands."), OrderedPropertyGrid.PropertyOrder(22)> _
	Public Property Number_of_Strands() As Integer
		Get
			Const lngTBD As Int16 = 49
			If intNumberOfStrands > 1 Then
				' K indexed by the series value holds 0 when this chain number has no
				' multi-strand heavy duty. Slot 49 then carries the warning, and it is cleared in
				' every other case.
				If K(m_intSeries) = 0.0R Then
					strWarnings(lngTBD) = "Heavy duty series with multi-strand is not available with this chain number."
				Else
					strWarnings(lngTBD) = ""
				End If
			Else
				strWarnings(lngTBD) = ""
			End If
			' The stored count is returned whether or not a warning was raised.
			Return m_intNumberOfStrands
		End Get
		Set(ByVal Value As Integer)
            If Not blnLocked Then
                ' Counts outside 1 through 10 are ignored and the previous count stays.
                If Value >= 1 And Value <= 10 Then
                    m_intNumberOfStrands = Value
                End If
            End If
		End Set
	End Property


    <System.ComponentModel.Category("c Chain/Sprocket Data"), System.ComponentModel.Description("This is a read only value unless the Special ASA or a Silent Chain standard is selected."), OrderedPropertyGrid.PropertyOrder(24)> _
    Public Property Sprocket_Width() As String
        Get
            ' The getter formats dblSprocketWidth, while the setter writes the m_dblSprocketWidth
            ' slot chosen by intMultiStrandFactor.
            Return Format(dblSprocketWidth, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblVal As Double, blnOK As Boolean
            If Not blnLocked Then
                ExtractLinearValue(Value, dblVal, 4, LengthUnits, blnOK)
                If blnOK = True Then m_dblSprocketWidth(intMultiStrandFactor) = dblVal
            End If
        End Set
    End Property

	<System.ComponentModel.Category("c Chain/Sprocket Data"), System.ComponentModel.Description("Displays the pitch diameter of the current component.  This is a read only value."), OrderedPropertyGrid.PropertyOrder(27)> _
	Public ReadOnly Property Diameter_Pitch() As String
		Get
			Return Format(dblPitchDiameter, strDecimals & LengthUnits)
		End Get
	End Property

    <System.ComponentModel.Category("c Chain/Sprocket Data"), System.ComponentModel.Description("This is a read only value unless the Special ASA standard is selected."), OrderedPropertyGrid.PropertyOrder(26)> _
    Public Property Sprocket_Chamfer_Depth() As String
        Get
            ' The chamfer depth is read from and written to h1; the chamfer width below uses g.
            Return Format(h1, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblVal As Double, blnOK As Boolean
            If Not blnLocked Then
                ExtractLinearValue(Value, dblVal, 4, LengthUnits, blnOK)
                If blnOK = True Then h1 = dblVal
            End If
        End Set
    End Property
    <System.ComponentModel.Category("c Chain/Sprocket Data"), System.ComponentModel.Description("This is a read only value unless the Special ASA standard is selected."), OrderedPropertyGrid.PropertyOrder(25)> _
    Public Property Sprocket_Chamfer_Width() As String
        Get
            Return Format(g, strDecimals & LengthUnits)
        End Get
        Set(ByVal Value As String)
            Dim dblVal As Double, blnOK As Boolean
            If Not blnLocked Then
                ExtractLinearValue(Value, dblVal, 4, LengthUnits, blnOK)
                If blnOK = True Then g = dblVal
            End If
        End Set
    End Property
    <System.ComponentModel.Category("c Chain/Sprocket Data"), System.ComponentModel.Description("This is a read only value unless the Special ASA standard is selected."), OrderedPropertyGrid.PropertyOrder(28)> _
	Public ReadOnly Property Sprocket_Outside_Diameter() As String
		Get
			' Read-only in the grid; OD can change only through other members.
			Return Format(OD, strDecimals & LengthUnits)
		End Get
	End Property

	<System.ComponentModel.Category("z Hub Data"), System.ComponentModel.Description("Specifies the type of keyway, if any.")> _
	Public Overrides Property Keyway() As BoreKeyway
		Get
			' A stored 0 is replaced by 1 and written back, so the first read of an unset slot
			' changes the stored keyway to 1.
			If m_intStream(0) = 0 Then m_intStream(0) = 1
			Return m_intStream(0)
		End Get
		Set(ByVal Value As BoreKeyway)
			If Not blnLocked Then
				m_intStream(0) = Value
				' Only Non_Standard makes the keyseat depth and width fields editable; every other
				' keyway type locks them.
				If Value <> BoreKeyway.Non_Standard Then
					txtSprocketKeyseatDepth.IsReadOnly = True
					txtSprocketKeyseatWidth.IsReadOnly = True
				Else
					txtSprocketKeyseatDepth.IsReadOnly = False
					txtSprocketKeyseatWidth.IsReadOnly = False
				End If
			End If
		End Set
	End Property
	<System.ComponentModel.Category("z Hub Data"), System.ComponentModel.Description("Sets the angular position of the keyway relative to the Tooth Center or the Space Center.")> _
	  Public Property Keyway_Position() As KeywayPos
		Get
			Return m_KeywayPosition
		End Get
		Set(ByVal Value As KeywayPos)
			If Not blnLocked Then
				m_KeywayPosition = Value
			End If
		End Set
	End Property


	<System.ComponentModel.Category("b Part Modeling"), System.ComponentModel.Description("Sets the units for the component, select inches or mm."), OrderedPropertyGrid.PropertyOrder(319)> _
	Overrides Property Units() As ciUnits
		Get
			Return m_intUnits
		End Get
		Set(ByVal Value As ciUnits)
			' Returning early on an unchanged value keeps the conversion factor from being applied
			' twice. The field is assigned before SwitchUnits runs, so its Value = Units test
			' passes.
			If m_intUnits = Value Then Exit Property
			m_intUnits = Value
			SwitchUnits(m_intUnits)
		End Set
	End Property
	Sub SwitchUnits(ByVal Value As ciUnits)
		Dim sngConversion As Single

		' Conversion happens only when the argument matches the current Units. The factor follows
		' Inch: 0.03937008 divides by 25.4, so 50.8 becomes about 2.0, and 25.4 multiplies, so 2
		' becomes 50.8.
		If Value = Units Then
			If Inch = 1 Then
				sngConversion = 0.03937008
			Else
				sngConversion = 25.4
			End If

			' Only the bore, the bore chamfer and hub sides 1 and 2 are scaled here. Because the
			' factor is a Single, the results carry single-precision rounding.
			dblBore(Me) *= sngConversion
			dblBoreChamfer *= sngConversion

			dblHubDiameterSide(1) *= sngConversion
			dblHubFilletSide(1) *= sngConversion
			dblHubProjectionSide(1) *= sngConversion
			dblHubDiameterSide(2) *= sngConversion
			dblHubFilletSide(2) *= sngConversion
			dblHubProjectionSide(2) *= sngConversion

		End If

	End Sub

	<System.ComponentModel.Browsable(False)> Public Property strNotes() As String
		Get
            ' A Nothing or empty note is replaced by the placeholder text, and that text is stored
            ' as well as returned.
            If m_strStream2 = vbNullString Then m_strStream2 = "Shift-Enter for next line"
            Return m_strStream2
		End Get
		Set(ByVal value As String)
			m_strStream2 = value
		End Set
	End Property

    <System.ComponentModel.Browsable(False)> Public Property colAuxiliarySketch() As Collection
        Get
            ' Each read builds a new one-item collection from the current pitch diameter, so
            ' editing the returned collection does not persist.
            Dim atemp As New Collection
            Dim circletemp As New CircleCI


            'Diameter
            'set diameter values
            atemp.Add(Item:=New CircleCI())

            ' Collection is 1-based, so Item(Count) is the circle just added; the CircleCI created
            ' above is discarded.
            circletemp = atemp.Item(atemp.Count)
            circletemp.Xc = 0.0#
            circletemp.Yc = 0.0#
            circletemp.Zc = 0.0#
            circletemp.Diameter = dblPitchDiameter

            circletemp.DimensionName(0) = "PitchDiameter"
            circletemp.DimensionType(0) = EntitiesCI.DimensionOrient.Diameter
            circletemp.DimX(0) = dblPitchDiameter
            circletemp.DimY(0) = dblPitchDiameter
            circletemp.Construction = True


            ' Dimension slot 1 makes the circle concentric with partner 0.
            circletemp.DimensionType(1) = EntitiesCI.DimensionOrient.Concentric
            circletemp.DimensionPartner(1) = 0

            Return atemp
        End Get
        Set(ByVal value As Collection)
            m_colAuxiliarySketch = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> ReadOnly Property dblPA() As Double
        Get
            ' Both silent chain numbers return 35. Chain numbers whose value is 67 through 83 look
            ' up an angle by tooth count, and every other chain returns 30.
            If Chain_Number = ChainNumber.ASME_B29_2M_2007_Silent_Chain_0_1875_Pitch Or Chain_Number = ChainNumber.ASME_B29_2M_2007_Silent_Chain_4_76mm_Pitch Then Return 35
            If (CInt(Chain_Number) >= 67 And CInt(Chain_Number) <= 83) Then ' inverted, roller, chain b
                ' For example, 20 teeth gives 21 and 36 teeth gives 25. Fewer than 6 or more than
                ' 36 teeth returns 0, and so does 6 teeth on ASME_B29_10M_1997_No_2010.
                Select Case intNumberofTeeth
                    Case Is < 6
                        Return 0.0#
                    Case 6
                        If Chain_Number = ChainNumber.ASME_B29_10M_1997_No_2010 Then
                            Return 0.0#
                        Else
                            Return 9
                        End If
                    Case 7
                        Return 10
                    Case 8
                        Return 11
                    Case 9
                        Return 12
                    Case 10
                        Return 13
                    Case 11
                        Return 14
                    Case 12
                        Return 15
                    Case 13
                        Return 16
                    Case 14
                        Return 17
                    Case 15
                        Return 18
                    Case 16
                        Return 19
                    Case 17
                        Return 20
                    Case 18
                        Return 20
                    Case 19
                        Return 21
                    Case 20
                        Return 21
                    Case 21
                        Return 22
                    Case 22
                        Return 22
                    Case 23
                        Return 22
                    Case 24
                        Return 23
                    Case 25
                        Return 23
                    Case 26
                        Return 23
                    Case 27
                        Return 23
                    Case 28
                        Return 24
                    Case 29
                        Return 24
                    Case 30
                        Return 24
                    Case 31
                        Return 24
                    Case 32
                        Return 24
                    Case 33
                        Return 25
                    Case 34
                        Return 25
                    Case 35
                        Return 25
                    Case 36
                        Return 25
                    Case Else
                        Return 0.0#
                End Select
            Else
                Return 30 ' American convention for all timing belts.
            End If

        End Get
    End Property

    <System.ComponentModel.Browsable(False)> ReadOnly Property dblSC_SideAngle_Rad() As Double
        Get
            ' This simplifies to dblPA in radians minus pi divided by the tooth count. For 35
            ' degrees and 20 teeth, that is 0.6109 minus 0.1571, or about 0.4538 radians (roughly
            ' 26 degrees).
            Return (dblPA * (Math.PI / 180) * 2.0# - 2 * Math.PI / intNumberofTeeth) / 2.0#
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> ReadOnly Property dblFaceWidth() As Double
        Get
            ' The face width is twice dblMidPlane.
            Return dblMidPlane * 2
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> Property sngX() As Single()
        Get
            ' The stored array itself is returned, so writing to an element of the result changes
            ' this sprocket's coordinates; sngY and sngZ behave the same way.
            Return m_sngX
        End Get
        Set(ByVal Value() As Single)
            m_sngX = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Property sngY() As Single()
        Get
            Return m_sngY
        End Get
        Set(ByVal Value() As Single)
            m_sngY = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Property sngZ() As Single()
        Get
            Return m_sngZ
        End Get
        Set(ByVal Value() As Single)
            m_sngZ = Value
        End Set
    End Property


End Class
