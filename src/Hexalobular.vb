' Holds one hexalobular socket size and turns it into head dimensions looked up from fixed
' per-size tables. Setting myHexulobularSocketNo is the only input. HexA, HexFallaway, HexGoA_min
' and HexGoA_max all read it on every call, so they change together and nothing is cached. The
' class is serializable, with a private collection left out of the saved stream.
Imports System.ComponentModel
''' <summary>
''' The TypeConverter lets the shared property sorter order this object's properties in a property
''' grid, and DefaultProperty names the property a grid selects first.
''' </summary>
<Serializable(), TypeConverter(GetType(OrderedPropertyGrid.PropertySorter)), DefaultProperty("Gear_Standard")> Public Class Hexalobular
    Inherits Materials
    ''' <summary>
    ''' Only the name is set here; the socket size starts at _25 from its field initializer.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        strName = Name
    End Sub

    ''' <summary>
    ''' Backing field for the socket size; any enum value is accepted without checking, and a size
    ''' with no table row makes every dimension below return 0.
    ''' </summary>
    Private eHexulobularSocketNo As HexulobularSocketNo = HexulobularSocketNo._25
    Public Property myHexulobularSocketNo() As HexulobularSocketNo
        Get
            Return eHexulobularSocketNo
        End Get
        Set(ByVal value As HexulobularSocketNo)
            eHexulobularSocketNo = value
        End Set
    End Property

#Region "Hexulobular Head Unit Measurements"
    ''' <summary>
    ''' Looks up A for the current size; the default _25 gives 4.5. Sizes outside the sixteen listed
    ''' cases fall to Case Else and return 0, so callers should treat 0 as no dimension rather than
    ''' a real size. For every listed size this value is larger than HexGoA_max.
    ''' </summary>
    Public ReadOnly Property HexA() As Double
        Get
            Select Case myHexulobularSocketNo
                Case HexulobularSocketNo._6
                    Return 1.75
                Case HexulobularSocketNo._8
                    Return 2.4
                Case HexulobularSocketNo._10
                    Return 2.8
                Case HexulobularSocketNo._15
                    Return 3.35
                Case HexulobularSocketNo._20
                    Return 3.95
                Case HexulobularSocketNo._25
                    Return 4.5
                Case HexulobularSocketNo._30
                    Return 5.6
                Case HexulobularSocketNo._40
                    Return 6.75
                Case HexulobularSocketNo._45
                    Return 7.93
                Case HexulobularSocketNo._50
                    Return 8.95
                Case HexulobularSocketNo._55
                    Return 11.35
                Case HexulobularSocketNo._60
                    Return 13.45
                Case HexulobularSocketNo._70
                    Return 15.7
                Case HexulobularSocketNo._80
                    Return 17.75
                Case HexulobularSocketNo._90
                    Return 20.2
                Case HexulobularSocketNo._100
                    Return 22.4
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Uses the same case list as HexA. For _6 through _30 the value is one fifth of HexA, so _25
    ''' gives 4.5 / 5 = 0.9. From _40 up it is smaller than that, e.g. 1.18 against 6.75 / 5 = 1.35,
    ''' so it cannot be derived from HexA.
    ''' </summary>
    Public ReadOnly Property HexFallaway() As Double
        Get
            Select Case myHexulobularSocketNo
                Case HexulobularSocketNo._6
                    Return 0.35
                Case HexulobularSocketNo._8
                    Return 0.48
                Case HexulobularSocketNo._10
                    Return 0.56
                Case HexulobularSocketNo._15
                    Return 0.67
                Case HexulobularSocketNo._20
                    Return 0.79
                Case HexulobularSocketNo._25
                    Return 0.9
                Case HexulobularSocketNo._30
                    Return 1.12
                Case HexulobularSocketNo._40
                    Return 1.18
                Case HexulobularSocketNo._45
                    Return 1.39
                Case HexulobularSocketNo._50
                    Return 1.56
                Case HexulobularSocketNo._55
                    Return 1.98
                Case HexulobularSocketNo._60
                    Return 2.35
                Case HexulobularSocketNo._70
                    Return 2.75
                Case HexulobularSocketNo._80
                    Return 3.11
                Case HexulobularSocketNo._90
                    Return 3.53
                Case HexulobularSocketNo._100
                    Return 3.92
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Lower limit of the A gauge for the size. Together with HexGoA_max it brackets a band 0.014
    ''' to 0.016 wide, e.g. 4.451 to 4.465 for _25.
    ''' </summary>
    Public ReadOnly Property HexGoA_min() As Double
        Get
            Select Case myHexulobularSocketNo
                Case HexulobularSocketNo._6
                    Return 1.695
                Case HexulobularSocketNo._8
                    Return 2.335
                Case HexulobularSocketNo._10
                    Return 2.761
                Case HexulobularSocketNo._15
                    Return 3.295
                Case HexulobularSocketNo._20
                    Return 3.879
                Case HexulobularSocketNo._25
                    Return 4.451
                Case HexulobularSocketNo._30
                    Return 5.543
                Case HexulobularSocketNo._40
                    Return 6.673
                Case HexulobularSocketNo._45
                    Return 7.841
                Case HexulobularSocketNo._50
                    Return 8.857
                Case HexulobularSocketNo._55
                    Return 11.245
                Case HexulobularSocketNo._60
                    Return 13.302
                Case HexulobularSocketNo._70
                    Return 15.588
                Case HexulobularSocketNo._80
                    Return 17.619
                Case HexulobularSocketNo._90
                    Return 20.021
                Case HexulobularSocketNo._100
                    Return 22.231
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Upper limit matching HexGoA_min case by case; edit the two tables together so min stays
    ''' below max. Unlisted sizes return 0 for both, giving an empty band.
    ''' </summary>
    Public ReadOnly Property HexGoA_max() As Double
        Get
            Select Case myHexulobularSocketNo
                Case HexulobularSocketNo._6
                    Return 1.709
                Case HexulobularSocketNo._8
                    Return 2.349
                Case HexulobularSocketNo._10
                    Return 2.776
                Case HexulobularSocketNo._15
                    Return 3.309
                Case HexulobularSocketNo._20
                    Return 3.893
                Case HexulobularSocketNo._25
                    Return 4.465
                Case HexulobularSocketNo._30
                    Return 5.557
                Case HexulobularSocketNo._40
                    Return 6.687
                Case HexulobularSocketNo._45
                    Return 7.856
                Case HexulobularSocketNo._50
                    Return 8.872
                Case HexulobularSocketNo._55
                    Return 11.259
                Case HexulobularSocketNo._60
                    Return 13.317
                Case HexulobularSocketNo._70
                    Return 15.603
                Case HexulobularSocketNo._80
                    Return 17.635
                Case HexulobularSocketNo._90
                    Return 20.035
                Case HexulobularSocketNo._100
                    Return 22.245
                Case Else
                    Return 0
            End Select
        End Get
    End Property

#End Region
    ''' <summary>
    ''' Fixed buffers of eleven slots each (indexes 0 to 10), alongside ten separate string fields
    ''' numbered 0 to 9. All of them are private and are written with the object when it is
    ''' serialized.
    ''' </summary>
    Private m_intStream(10) As Integer
    Private m_dblStream(10) As Double
    Private m_blnStream(10) As Double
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
    ''' NonSerialized keeps this collection out of the saved stream. Field initializers do not run
    ''' on binary deserialization, so after loading the field is Nothing until something assigns it.
    ''' </summary>
    <NonSerialized()> Private m_colTeeth As New Collection
End Class
