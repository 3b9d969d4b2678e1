''' <summary>
''' The registration state saved as the registration .dat: the licence type chosen, the user's
''' details, the 10-day code and its hidden last-use date. The serial number and HASP members
''' come from Fingerprint.
''' </summary>
<Serializable()>
Public Class Registration
    Inherits Fingerprint

    ''' <summary>The same names and values as DefaultGTX.SerialNumberType, which the dialog compares against.</summary>
    Public Enum SerialNumberType
        Please_Select = 0
        Use_SOLIDWORKS_serial_number = 1
        Create_a_GTXSNL_serial_number = 2
        Use_a_NetHASP = 3
        Use_a_SneakerNetHASP = 4
        Create_an_ID_for_this_computer = 5
        Use_CAMWorks_ID = 6
        Browse_Registration_File = 7
    End Enum

    Public Enum TrialType
        Use_SOLIDWORKS_Serial_Number
        Create_a_Serial_Number_for_CAMWorks
        Create_an_ID_for_this_computer
    End Enum

    Private m_Licensing As SerialNumberType = SerialNumberType.Please_Select
    Private m_strEmail As String = ""
    Private m_strCompanyName As String = ""
    Private m_blnLicenseAccepted As Boolean = False
    Private m_strRegistrationCode As String = ""
    Private m_strPictureLocation As String = ""
    Private m_TrialType10day As TrialType = TrialType.Use_SOLIDWORKS_Serial_Number
    Private m_blnKilled As Boolean = False
    Private m_strSerialNumber As String = ""
    ''' <summary>The last-use date, scrambled as frmRegistration.SetHiddenDate does it.</summary>
    Private m_strRecycleCost As String = ""

    Public Property Licensing() As SerialNumberType
        Get
            Return m_Licensing
        End Get
        Set(ByVal value As SerialNumberType)
            m_Licensing = value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return m_strEmail
        End Get
        Set(ByVal value As String)
            m_strEmail = value
        End Set
    End Property

    Public Property Company_Name() As String
        Get
            Return m_strCompanyName
        End Get
        Set(ByVal value As String)
            m_strCompanyName = value
        End Set
    End Property

    Public Property License_Accepted() As Boolean
        Get
            Return m_blnLicenseAccepted
        End Get
        Set(ByVal value As Boolean)
            m_blnLicenseAccepted = value
        End Set
    End Property

    Public Property Registration_Code() As String
        Get
            Return m_strRegistrationCode
        End Get
        Set(ByVal value As String)
            m_strRegistrationCode = value
        End Set
    End Property

    Public Property strPictureLocation() As String
        Get
            Return m_strPictureLocation
        End Get
        Set(ByVal value As String)
            m_strPictureLocation = value
        End Set
    End Property

    Public Property TrialType10day() As TrialType
        Get
            Return m_TrialType10day
        End Get
        Set(ByVal value As TrialType)
            m_TrialType10day = value
        End Set
    End Property

    ''' <summary>The stored serial number; read by property setters everywhere, so it only returns the field.</summary>
    Public Property Serial_Number() As String
        Get
            Return m_strSerialNumber
        End Get
        Set(ByVal value As String)
            m_strSerialNumber = value
        End Set
    End Property

    Public ReadOnly Property Killed() As Boolean
        Get
            Return m_blnKilled
        End Get
    End Property

    ''' <summary>Ends the 10-day code for good; the flag is saved with the registration.</summary>
    Public Sub KillUsage()
        m_blnKilled = True
    End Sub

    ''' <summary>
    ''' Whether a 10-day code belongs to the serial number. The matching rule is not part of this
    ''' source, so no code is accepted.
    ''' </summary>
    Public Function RegDemoSerialMatch(ByVal strSerialNumber As String, ByVal strCode As String) As Boolean
        Return False
    End Function

    ''' <summary>The last-use date as Year * 1000 + DayOfYear, or 0 when none was set.</summary>
    Public Function GetHiddendate() As Integer
        Dim strBuff As String = "2000000"

        If m_strRecycleCost <> "" Then
            Mid(strBuff, 3, 1) = Mid(m_strRecycleCost, 21, 1)
            Mid(strBuff, 4, 1) = Mid(m_strRecycleCost, 13, 1)
            Mid(strBuff, 5, 1) = Mid(m_strRecycleCost, 9, 1)
            Mid(strBuff, 6, 1) = Mid(m_strRecycleCost, 25, 1)
            Mid(strBuff, 7, 1) = Mid(m_strRecycleCost, 17, 1)
            Return CInt(strBuff)
        End If
        Return 0
    End Function

    Public Sub SetHiddenDate(ByVal SetDate As Date)
        Dim strBuff As String = "ljdou7-78 25t a92 2-0 26q 28b"
        Dim strWeeks As String = Strings.Right((SetDate.Year * 1000 + SetDate.DayOfYear).ToString, 5)

        Mid(strBuff, 9, 1) = Mid(strWeeks, 3, 1)
        Mid(strBuff, 13, 1) = Mid(strWeeks, 2, 1)
        Mid(strBuff, 17, 1) = Mid(strWeeks, 5, 1)
        Mid(strBuff, 21, 1) = Mid(strWeeks, 1, 1)
        Mid(strBuff, 25, 1) = Mid(strWeeks, 4, 1)
        m_strRecycleCost = strBuff
    End Sub

End Class
