Imports GearTrax.OrderedPropertyGrid

''' <summary>
''' One of the three user tooth standards kept in Options (objCS1..objCS3). Spur gears set to
''' Company_Standard_N read their coefficients from here. The string properties are the ones the
''' options screen and the XML export/import use.
''' </summary>
<Serializable, TypeConverter(GetType(PropertySorter))> Public Class CompanyStandard
    ''' <summary>
    ''' Selects which stored standard ReadCoefficients copies from. Only 1, 2 and 3 match, so the
    ''' default 0 or any other value leaves the coefficients as they are.
    ''' </summary>
    Private m_intIndex As Integer
    ''' <summary>
    ''' These defaults hold for a new instance until a setter or ReadCoefficients replaces them:
    ''' addendum 1, clearance 0.25, clearance addition 0, fillet 0.3 and pressure angle 20 degrees.
    ''' </summary>
    Private m_dblAddendumCoefficient As Double = 1
    Private m_dblClearanceCoefficient As Double = 0.25
    Private m_dblClearanceAdditional As Double = 0
    Private m_dblFilletCoefficient As Double = 0.3
    Private m_dblPressureAngle As Double = 20

    ''' <summary>
    ''' The dbl properties are hidden from the property grid and store any value with no range
    ''' check. Only the string properties below validate input.
    ''' </summary>
    <Browsable(False)> Public Property intIndex() As Integer
        Get
            Return m_intIndex
        End Get
        Set(ByVal Value As Integer)
            m_intIndex = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblAddendumCoefficient() As Double
        Get
            Return m_dblAddendumCoefficient
        End Get
        Set(ByVal Value As Double)
            m_dblAddendumCoefficient = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblClearanceCoefficient() As Double
        Get
            Return m_dblClearanceCoefficient
        End Get
        Set(ByVal Value As Double)
            m_dblClearanceCoefficient = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblClearanceAdditional() As Double
        Get
            Return m_dblClearanceAdditional
        End Get
        Set(ByVal Value As Double)
            m_dblClearanceAdditional = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblFilletCoefficient() As Double
        Get
            Return m_dblFilletCoefficient
        End Get
        Set(ByVal Value As Double)
            m_dblFilletCoefficient = Value
        End Set
    End Property
    <Browsable(False)> Public Property dblPressureAngle() As Double
        Get
            Return m_dblPressureAngle
        End Get
        Set(ByVal Value As Double)
            m_dblPressureAngle = Value
        End Set
    End Property

    <Category("a Standard"), PropertyOrder(113), Description("Addendum Coefficient is a constant that is divided by the diametral pitch to determine the length of the addendum before any modification.")>
    Public Property Coefficient_Addendum() As String
        Get
            ' Five decimals are always shown, so 0.25 reads "0.25000". The clearance addition uses
            ' four.
            Return Format(m_dblAddendumCoefficient, "0.00000")
        End Get
        Set(ByVal Value As String)
            Dim dblValue As Double, blnIsOK As Boolean
            ' When the text cannot be read, blnIsOK comes back False and the setter leaves the
            ' stored value unchanged, with no message.
            ExtractSimpleValue(Value, dblValue, 6, blnIsOK)
            If Not blnIsOK Then Exit Property
            ' Both bounds are excluded: 1.5 is stored, while 0 or 2 shows the message and keeps
            ' the previous value.
            If dblValue > 0 And dblValue < 2 Then
                m_dblAddendumCoefficient = dblValue
            Else
                MessageBox.Show("The value must be between 0 and 2", "GearTrax", MessageBoxButtons.OK)
            End If
        End Set
    End Property
    <Category("a Standard"), PropertyOrder(114), Description("Clearance Coefficient is a constant that is divided by the diametral pitch to determine the clearance in the root of the gear tooth.")>
    Public Property Coefficient_Clearance() As String
        Get
            Return Format(m_dblClearanceCoefficient, "0.00000")
        End Get
        Set(ByVal Value As String)
            Dim dblValue As Double, blnIsOK As Boolean
            ExtractSimpleValue(Value, dblValue, 6, blnIsOK)
            If Not blnIsOK Then Exit Property
            ' Unlike the addendum check, both ends are included here, so 0 and 1 are both
            ' accepted.
            If dblValue >= 0 And dblValue <= 1 Then
                m_dblClearanceCoefficient = dblValue
            Else
                MessageBox.Show("The value must be between 0 and 1", "GearTrax", MessageBoxButtons.OK)
            End If
        End Set
    End Property
    <Category("a Standard"), PropertyOrder(115), Description("Clearance Addition is a value added to fine pitch gearing (AGMA).")>
    Public Property Coefficient_Clearance_Additional() As String
        Get
            Return Format(m_dblClearanceAdditional, "0.0000")
        End Get
        Set(ByVal Value As String)
            Dim dblValue As Double, blnIsOK As Boolean
            ExtractSimpleValue(Value, dblValue, 6, blnIsOK)
            If Not blnIsOK Then Exit Property
            ' 0 is accepted, but 0.1 itself is rejected even though the message says "between 0
            ' and 0.1".
            If dblValue >= 0 And dblValue < 0.1 Then
                m_dblClearanceAdditional = dblValue
            Else
                MessageBox.Show("The value must be between 0 and 0.1", "GearTrax", MessageBoxButtons.OK)
            End If
        End Set
    End Property
    <Category("a Standard"), PropertyOrder(116), Description("Fillet Coefficient is a constant that is divided by the diametral pitch to determine the radius of the hob tip that creates gear tooth root.")>
    Public Property Coefficient_Fillet() As String
        Get
            Return Format(m_dblFilletCoefficient, "0.00000")
        End Get
        Set(ByVal Value As String)
            Dim dblValue As Double, blnIsOK As Boolean
            ExtractSimpleValue(Value, dblValue, 6, blnIsOK)
            If Not blnIsOK Then Exit Property
            ' Both bounds are excluded, so a zero fillet coefficient cannot be entered here.
            If dblValue > 0 And dblValue < 1 Then
                m_dblFilletCoefficient = dblValue
            Else
                MessageBox.Show("The value must be between 0 and 1", "GearTrax", MessageBoxButtons.OK)
            End If
        End Set
    End Property
    <Category("f Pressure Angles"), PropertyOrder(117), Description("Pressure Angle, Normal is the angle of the tooth at the pitch diameter normal to the cutter.")>
    Public Property Pressure_Angle_Normal() As String
        Get
            ' The unit text is appended with no space, so 20 shows as "20.000deg".
            Return Format(m_dblPressureAngle, "##0.000") & "deg"
        End Get
        Set(ByVal Value As String)
            Dim dblValue As Double, blnIsOK As Boolean
            ' Unlike the coefficient setters, the parsed angle has no range check, so any value
            ' the parser accepts is stored.
            ExtractDegreeValue(Value, dblValue, 4, blnIsOK)
            ' On a parse failure nothing is stored and no message is shown.
            If blnIsOK Then m_dblPressureAngle = dblValue
        End Set
    End Property

    ''' <summary>
    ''' Loads the coefficients of the stored standard number intIndex (Options objCS1..objCS3).
    ''' </summary>
    Public Sub ReadCoefficients()
        Dim objStored As CompanyStandard
        ' The source is picked by number from the three objects held in objOptions. The chosen
        ' object must exist, because its properties are read without a Nothing check.
        Select Case m_intIndex
            Case 1 : objStored = objOptions.objCS1
            Case 2 : objStored = objOptions.objCS2
            Case 3 : objStored = objOptions.objCS3
            Case Else : Exit Sub
        End Select
        ' The fields are assigned directly, so the range checks in the string setters are
        ' bypassed. Whatever the stored object holds is copied as is.
        m_dblAddendumCoefficient = objStored.dblAddendumCoefficient
        m_dblClearanceCoefficient = objStored.dblClearanceCoefficient
        m_dblClearanceAdditional = objStored.dblClearanceAdditional
        m_dblFilletCoefficient = objStored.dblFilletCoefficient
        ' The pressure angle is copied along with the coefficients, so a gear tied to a standard
        ' also takes that standard's angle.
        m_dblPressureAngle = objStored.dblPressureAngle
    End Sub
End Class

''' <summary>The three company standards as one file for the XML export and import (Items is 1-based).</summary>
<Serializable> Public Class CompanyStandards
    ''' <summary>
    ''' Created once with the instance and never replaced. Callers fill and read it through Items,
    ''' which hands out this same object.
    ''' </summary>
    Private m_colItems As New Collection

    Public ReadOnly Property Items() As Collection
        Get
            Return m_colItems
        End Get
    End Property
End Class
