' Produces the fingerprint string shown on the registration form, taking its source from
' Default1.objRegistration.Licensing: a SOLIDWORKS serial read from the registry and screened
' against block lists, an ID derived from the Windows product ID, or the ID of a HASP key reached
' locally or over the network. SerialNumber is the entry point; it calls GetSWSerialNumber,
' GetWindowsID and GetHaspID and writes control states straight onto frmRegistration. GetWindowsID
' depends on IsLegalSolidWorks, which depends on GetSWSerialNumber, so a rejected SOLIDWORKS
' number also changes the Windows-based ID. The network HASP object and its login flag are kept on
' Default1.objRegistration so they survive between calls, and HASPNetLogout releases them.
Imports Aladdin.HASP
Imports Microsoft.Win32
Imports System.Security.AccessControl

<Serializable()>
Public Class Fingerprint
    <NonSerialized()>
    Private m_blnGetCPUID As Boolean
    <NonSerialized()>
    Private m_strCPUID As String
    <NonSerialized()>
    Private m_blnGetCPUBiosID As Boolean
    <NonSerialized()>
    Private m_strCPUBiosID As String
    <NonSerialized()>
    Private m_blnNetLogin As Boolean = False
    <NonSerialized()>
    Private m_blnLocalLogin As Boolean = False
    <NonSerialized()>
    Private m_objNetHasp As Hasp  'This is to allow the Netlogin to persist since it's in a different assembly.
    <NonSerialized()>
    Protected statSNnet As String = "0"
    <NonSerialized()>
    Protected statSNlocal As String = "0"
    ''' <summary>
    ''' Last HaspStatus from a NetHASP login or session query; later calls read it even when no new
    ''' login runs, because login only happens while objNetHasp is Nothing. It is the only field
    ''' without NonSerialized, so it travels with a serialized instance.
    ''' </summary>
    Private bf As HaspStatus

#Region "CAMWorks"

    ''' <summary>
    ''' Reads the Windows ProductId through WScript.Shell and turns it into a 19-character grouped
    ''' number with ConvertToSerialNumber2020. When IsLegalSolidWorks is false, the first two
    ''' characters become "99", so the ID itself marks a machine without an accepted SOLIDWORKS
    ''' serial. Any exception inside the Try returns an empty string.
    ''' </summary>
    Public Function GetWindowsID() As String

        Dim regKey As New GearTrax.Fingerprint
        Dim objShell = CreateObject("WScript.Shell")
        Dim strVal As String
        Try
            strVal = regKey.ConvertToSerialNumber2020(objShell.RegRead("HKLM\SOFTWARE\Microsoft\Windows NT\CurrentVersion\ProductId"))

            If IsLegalSolidWorks() Then
                Return strVal
            Else
                ' Example: "1234 5678 9012 3456" becomes "9934 5678 9012 3456"; the length stays
                ' 19.
                strVal = "99" & Right(strVal, strVal.Length - 2)
                Return strVal
            End If

        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Builds a digit string in which each character whose code is from 49 to 99 contributes the
    ''' tens and units digits of that code. A digit is dropped when it equals the digit appended
    ''' just before it, and the first comparison is against "0". The string is then lengthened to at
    ''' least 17 characters by repeating its own characters from position 5 onward. The first 16 are
    ''' returned as four space-separated groups of four, 19 characters in all.
    ''' </summary>
    Public Function ConvertToSerialNumber2020(ByVal Key As String) As String
        Dim chrLast As Char = "0"
        Dim chrCurrent As Char
        Dim strNum As String = ""
        Dim sngNext As Short
        For sngNext = 1 To Key.Length - 1
            chrCurrent = Mid(Key, sngNext, 1)
            ' Codes 49 to 99 are all two-digit codes, so Left and Right below always yield the
            ' tens and units digit. Example: "AB7" gives A (65) -> "65", B (66) -> only "6"
            ' because its second 6 matches, and 7 (55) -> only "5", so strNum is "6565".
            If Microsoft.VisualBasic.Asc(chrCurrent) > 48 And Microsoft.VisualBasic.Asc(chrCurrent) < 100 Then
                Dim strLeft As String = Left(Microsoft.VisualBasic.Asc(chrCurrent).ToString, 1)
                Dim strRight As String = Right(Microsoft.VisualBasic.Asc(chrCurrent).ToString, 1)
                If strLeft <> chrLast Then
                    strNum = strNum & strLeft
                    chrLast = strLeft
                End If
                If strRight <> chrLast Then
                    strNum = strNum & strRight
                    chrLast = strRight
                End If
            End If
        Next

        ' Padding copies from the 5th character on. For strNum "123456789", the loop appends
        ' 5,6,7,8,9 and then the newly appended 5,6,7 until the length reaches 17, giving
        ' "12345678956789567".
        sngNext = 5
        Do While strNum.Length <= 16
            strNum = strNum & Mid(strNum, sngNext, 1)
            sngNext = sngNext + 1
        Loop
        If strNum.Length < 17 Then
            ConvertToSerialNumber2020 = ""
        Else
            ' Only the first 16 digits are used; the example above returns "1234 5678 9567 8956".
            ConvertToSerialNumber2020 = Left(strNum, 4) & " "
            ConvertToSerialNumber2020 = ConvertToSerialNumber2020 & Mid(strNum, 5, 4) & " "
            ConvertToSerialNumber2020 = ConvertToSerialNumber2020 & Mid(strNum, 9, 4) & " "
            ConvertToSerialNumber2020 = ConvertToSerialNumber2020 & Mid(strNum, 13, 4)
        End If
    End Function
    ''' <summary>
    ''' Seeds the result with "1000" and keeps the digit characters 1 to 9 themselves rather than
    ''' their codes, dropping a digit equal to the one last appended. It pads to at least 16
    ''' characters from position 5 before grouping. Example: digits 5,5,1,2 give "1000512", which is
    ''' padded to "1000512512512512" and returned as "1000 5125 1251 2512".
    ''' </summary>
    Public Function ConvertToSerialNumber2020save(ByVal Key As String) As String
        Dim chrLast As Char = "0"
        Dim chrCurrent As Char
        Dim strNum As String = "1000"
        Dim sngNext As Short
        For sngNext = 1 To Key.Length - 1
            chrCurrent = Mid(Key, sngNext, 1)
            If Microsoft.VisualBasic.Asc(chrCurrent) > 48 And Microsoft.VisualBasic.Asc(chrCurrent) < 58 Then
                If chrLast <> chrCurrent Then
                    strNum = strNum & chrCurrent.ToString
                    chrLast = chrCurrent
                End If
            End If
        Next
        sngNext = 5
        Do While strNum.Length <= 15
            strNum = strNum & Mid(strNum, sngNext, 1)
            sngNext = sngNext + 1
        Loop
        If strNum.Length < 13 Then
            ConvertToSerialNumber2020save = ""
        Else
            ConvertToSerialNumber2020save = Left(strNum, 4) & " "
            ConvertToSerialNumber2020save = ConvertToSerialNumber2020save & Mid(strNum, 5, 4) & " "
            ConvertToSerialNumber2020save = ConvertToSerialNumber2020save & Mid(strNum, 9, 4) & " "
            ConvertToSerialNumber2020save = ConvertToSerialNumber2020save & Mid(strNum, 13, 4)
        End If
    End Function

    ''' <summary>
    ''' True unless GetSWSerialNumber returns exactly "Invalid Number"; the not-installed message
    ''' and "Disabled Number" still count as legal here.
    ''' </summary>
    Public Function IsLegalSolidWorks() As Boolean

        Dim strSN As String = GetSWSerialNumber()

        If strSN = "Invalid Number" Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns the SOLIDWORKS serial as a 19-character "xxxx xxxx xxxx xxxx" string, or one of
    ''' three fixed texts: the not-installed message, "Invalid Number" or "Disabled Number". Callers
    ''' compare against those exact texts, so changing them changes IsLegalSolidWorks and
    ''' SerialNumber.
    ''' </summary>
    Public Function GetSWSerialNumber() As String

        ' First, get the decrypted version number.
        Dim strSN As String = ""
        Dim objValue As Object
        Dim objKey As RegistryKey
        'This code works to get the original non-encypted serial number.
        Try
            ' Opened with ExecuteKey rights only. When the value is absent, GetValue gives
            ' Nothing, ToString throws, and the Catch leaves strSN empty so the second location is
            ' tried.
            objKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\SolidWorks\Licenses\Serial Numbers",
                RegistryKeyPermissionCheck.Default, RegistryRights.ExecuteKey)

            If objKey Is Nothing = False Then
                objValue = objKey.GetValue("SolidWorks")
                strSN = objValue.ToString
                objKey.Close()
            End If
        Catch
            strSN = ""
        End Try

        'This code works to get the encrypted number.
        If strSN.Length < 19 Then
            ' A result under 19 characters, including none, falls back to the Security key; the
            ' fallback replaces the first result rather than combining with it.
            Try
                objKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\SolidWorks\Security",
                    RegistryKeyPermissionCheck.Default, RegistryRights.ExecuteKey)

                If objKey Is Nothing = False Then
                    objValue = objKey.GetValue("Serial Number")
                    strSN = objValue.ToString

                    objKey.Close()
                End If
            Catch
                strSN = ""
            End Try
        End If

        'If it was too short and got an extra number in the front, try chopping off the front number.
        If strSN.Length > 15 Then
            ' Chars is 0-based, so index 4 is the fifth character; when it is a space the number
            ' is taken as already grouped. Otherwise the first 16 characters are regrouped, e.g.
            ' "1234567890123456" -> "1234 5678 9012 3456".
            If strSN(4) = " " Then
            Else
                strSN = Left(strSN, 4) & " " & Mid(strSN, 5, 4) & " " & Mid(strSN, 9, 4) & " " & Mid(strSN, 13, 4)
            End If
        End If

        'If SW isn't installed, return an error message.
        If strSN = "" Then
            Return "SOLIDWORKS is not installed or is an online registration"
        End If

        'If the serial number is too short, return an error message.
        If strSN.Length < 19 Then
            Return "Invalid Number"
        End If

        'The following serial numbers are embedded in SOLIDWORKS and generate and invalid serial number message.
        'The problem is where SOLIDWORKS embeds a trial license into the serial number.
        If Left(strSN, 4) = "0018" Then
            Return "Invalid Number"
        End If

        ' Separators are removed so the checks below see bare characters; "1234-5678 9012_3456"
        ' becomes "1234567890123456".
        Dim strNumOnly As String = ""
        strNumOnly = Replace(strSN, "_", "")
        strNumOnly = Replace(strNumOnly, " ", "")
        strNumOnly = Replace(strNumOnly, "-", "")

        'Start with only numbers with no spaces or dashes.
        Dim strDecryptNum As String = SNconvertered(Left(strNumOnly, 16))

        'All of the translated serial numbers that check out (should be just 1 or 0) but we will put an error message here to see which numbers are wrong if needed.
        Select Case strDecryptNum
            ' strDecryptNum is compared against a fixed table of shifted values. Each match
            ' returns "Invalid Number" except two, which first call KillUsage and return "Disabled
            ' Number". A value not in the table falls through to the digit checks.
            Case "OFFFFFOOOOOOMOIM"

                Return "Invalid Number"
            Case "OFFFFGFFFFFFLKLI"

                Return "Invalid Number"
            Case "GHIJJIHGKLMNNMLK"

                Return "Invalid Number"
            Case "OFFFFFFFFFHNLNMG"

                Return "Invalid Number"
            Case "OFFFFFFFFFGLOLMK"

                ' KillUsage runs on Default1.objRegistration before returning. Merely reading the
                ' serial has this side effect in these two cases, including when reached through
                ' IsLegalSolidWorks or GetWindowsID.
                Default1.objRegistration.KillUsage()
                Return "Disabled Number"
            Case "FFFFFFHNNJIKFJGO"

                Default1.objRegistration.KillUsage()
                Return "Disabled Number"
            Case "OFFFFFFFFFHKIGNI"

                Return "Invalid Number"
            Case "OFFFFFFFFFFIIGFM"

                Return "Invalid Number"
            Case "OFFFFFFFFFFGNFJI"

                Return "Invalid Number"
            Case "FGFGFFFFGHNOGJNN"

                Return "Invalid Number"
            Case "OOGLKMGOLNNNGJIH"

                Return "Invalid Number"
            Case "FFFFFFJLNJFIKMJJ"

                Return "Invalid Number"
            Case "FFFFFFFJMNNOHNJH"

                Return "Invalid Number"
            Case "FFFGFFFJNGGHFFKH"

                Return "Invalid Number"
            Case "OOFFFFFFMIHLJHJL"

                Return "Invalid Number"
            Case "OOJFFNHLKLMJLKOI"

                Return "Invalid Number"
            Case "OOJFFOOONNNNMMGI"

                Return "Invalid Number"
            Case "FFFGFFFGGJKLGGFH"
                'This is the serial number for SN4 for a 2010 SolidWorks license.

                Return "Invalid Number"
            Case "OONFFOOOOGOGMOKG"

                Return "Invalid Number"
            Case "FFFGFFHJJONOIHFJ"

                Return "Invalid Number"
            Case "FIFGFFFFMMNKMOMM"

                Return "Invalid Number"
            Case "FFFGFFFGFMILFILG"
                'This is for SN1 for a 2013 SW standalone.

                Return "Invalid Number"
            Case "FFFGFFFGFMLGFILH"

                Return "Invalid Number"
            Case "NNGNNNNNNNNNMLIM"
                'This is for SN1 for a 2014 SW standalone.
                Return "Invalid Number"
            Case "LOFLFLJGJKIJOMNK"

                Return "Invalid Number"
            Case "FFFFFFJKKHGHIMFI"
                'This is SN3 for a 2013 SW standalone.

                Return "Invalid Number"
            Case "FFFGFFGOGJOLIKMG"
                'This is SN4 for a 2013 SW standalone.

                Return "Invalid Number"
            Case "IGNFFFIHOKHIGMKF"
                'This is SN4 for a 2017 SW standalone.

                Return "Invalid Number"
            Case "MLFLFOFKIOFMMOLI"
                'This is SN4 for a 2018 SW standalone.

                Return "Invalid Number"
            Case "OOGFLOLOLJLNLHHJ"

                Return "Invalid Number"
            Case "OOFFLFNMLHHILHIF"

                Return "Invalid Number"
            Case "FFFGFFIMFLMOFMNH"

                Return "Invalid Number"
            Case "OOGLKMGOLNNOGJII"

                Return "Invalid Number"
            Case "FFFMFFGHIFFLMJHI"

                Return "Invalid Number"
            Case "FFFFFFFNKGFOMOJK"
                'This is SN4 for SW 2016 standalone.

                Return "Invalid Number"
            Case "FFFFFFFNKGFOMLJK"
                'This is SN4 for 2016 SW standalone.

                Return "Invalid Number"
            Case "OFFFFFMIOMHNNJLM"

                Return "Invalid Number"
            Case "FFFFFFFFFFFFIJNL"
                'This is the serial number for SN4 for a 2013 SOLIDWORKS license.

                Return "Invalid Number"
            Case "OFFFFFMHIOHHNFMM"

                Return "Invalid Number"
            Case "OFFFFFMNLFMGMIIG"

                Return "Invalid Number"
            Case "OFFFFFKIMLJGFGFF"

                Return "Invalid Number"
            Case "OFFFFFNJLMNJOFNM"

                Return "Invalid Number"
            Case "FFFGGHIJKLMNNFGH"

                Return "Invalid Number"
            Case "HHFFFJFJHIJGOGLG"

                Return "Invalid Number"
            Case "OOGLFLKMFHGOJMJH"

                Return "Invalid Number"
        End Select

        ' InStr returns the match position, or 0 when absent, and any nonzero position converts to
        ' True. So a run of nine zeros anywhere in the bare number rejects it.
        If InStr(strNumOnly, "000000000") Then
            Return "Invalid Number"
        End If

        ' These are substring matches against whole known numbers. Some entries appear twice,
        ' which does not change the outcome because the first match returns.
        If InStr(strNumOnly, "0101000012891488") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "0001000107360361") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "9916571968881432") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "0000004684035744") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "0000000478892842") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "0001000481120052") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "9900000073264246") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "9940082656746593") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "9940099988887713") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "0001000114561102") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "9980099991917951") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "0001002449893204") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "0301000077857977") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "0001000107360361") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "0001000107610362") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "0101000012891488") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "8818888888887637") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "6906064145349785") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "0000004552123703") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "0001001914963571") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "3180003295231750") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "7606090539077963") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "0001001914963571") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "9910696964686224") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "9900608762236230") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "0001003706790782") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "9916571968881432") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "9916571968891433") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "0007001230067423") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "0000000851097945") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "0000000851097645") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "9000007397288467") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "0000000000003486") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "9000007239228077") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "9000007860717331") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "9000005376410100") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "9000008467849087") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "0001123456788012") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "2200040423419161") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "9916065702194742") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "9000000000286871") Then
            Return "Invalid Number"
        ElseIf InStr(strNumOnly, "9000000000169675") Then
            Return "Invalid Number"

        End If

        'Trim off the rest of the serial number and prefix.
        Return Left(strSN, 19)

    End Function
    ''' <summary>
    ''' This calls the routine to translate the encrypted number into something that can be recognized.
    ''' </summary>
    ''' <param name="strIN">An encrypted serial number.</param>
    Private Function SNconvertered(ByVal strIN As String) As String
        ' Each character's code is raised by 22 and turned back into a character, so the output
        ' has the input's length. Mid without a length returns the rest of the string, and Asc
        ' reads only its first character.
        Dim sngCount As Integer
        Dim strHold As String = ""

        For sngCount = 1 To Len(strIN)
            strHold = strHold & Chr(Asc(Mid(strIN, sngCount)) + 22)
        Next

        Return strHold

    End Function
#End Region
#Region "GearTrax"

    ''' <summary>
    ''' This Returns the proper fingerprint numbers.
    ''' </summary>
    Public Function SerialNumber() As String
        ' Every branch that returns overwrites this value; when Licensing matches no branch, the
        ' method returns an empty string rather than this default.
        Dim strFingerNum As String = "0000 0000 0000 0000"

        ' Any mode other than NetHASP first releases a network license held from an earlier
        ' NetHASP call, and tells the user when that logout succeeded.
        If Default1.objRegistration.Licensing <> Registration.SerialNumberType.Use_a_NetHASP Then
            'Use the LocalHASP with NetHasp logged out.
            If Not Default1.objRegistration.objNetHasp Is Nothing Then
                If Default1.objRegistration.HASPNetLogout = True Then
                    MessageBox.Show("Logout successful.  A network license is now available for other users.",
                        "GearTrax", MessageBoxButtons.OK)
                End If
            End If
        End If

        ' In this mode the result is the raw GetSWSerialNumber text, messages included. A rejected
        ' or disabled number also locks the 10-day code controls on frmRegistration.
        If Default1.objRegistration.Licensing = Registration.SerialNumberType.Use_SOLIDWORKS_serial_number Then
            strFingerNum = Me.GetSWSerialNumber

            If strFingerNum = "Invalid Number" Or strFingerNum = "Disabled Number" Then
                frmRegistration.cbo10DayCodeType.Enabled = False
                frmRegistration.btn10Day.Enabled = False
                frmRegistration.btn10Day.Text = "Invalid Serial Number"
                frmRegistration.txt10DayCode.Text = "Invalid Serial Number"
                frmRegistration.txt10DayCode.Enabled = False
            End If

            Return strFingerNum
        ElseIf Default1.objRegistration.Licensing = Registration.SerialNumberType.Create_a_GTXSNL_serial_number Then
            ' Only a 19-character result passes, so each message text from GetSWSerialNumber ends
            ' in "Invalid SOLIDWORKS serial number."
            strFingerNum = Me.GetSWSerialNumber
            If strFingerNum.Length = 19 Then
                ' With "1" as the third character, the last group is replaced by characters 6 to 9
                ' of GetWindowsID, its second group. A Mid statement without a length overwrites
                ' only as many characters as the replacement has, so position 8 alone becomes "0".
                ' Example: "0010 2345 6789 0123" with ID "9912 3456 7890 1234" becomes "0010 2305
                ' 6789 3456".
                If Mid(strFingerNum, 3, 1) = "1" Then
                    Dim strComputerID As String = GetWindowsID()
                    'This code works to translate the one value into a ZERO based code to use in the Single User License which allows ONLY zeros.
                    Mid(strFingerNum, 16, 4) = Mid(strComputerID, 6, 4)
                    Mid(strFingerNum, 8) = "0"
                    Return strFingerNum
                ElseIf Left(strFingerNum, 4) = "9020" Then
                    Dim strComputerID As String = GetWindowsID()
                    Mid(strFingerNum, 16, 4) = Mid(strComputerID, 6, 4)
                    Mid(strFingerNum, 3) = "3"
                    Return strFingerNum
                Else
                    Return "The SOLIDWORKS serial number is not a SNL or a student license."
                End If
            Else
                Return "Invalid SOLIDWORKS serial number."
            End If
        ElseIf Default1.objRegistration.Licensing = Registration.SerialNumberType.Use_CAMWorks_ID Then
            ' Both ID modes return GetWindowsID. The asterisk on the labels appears when
            ' IsLegalSolidWorks is false, which is also when that ID starts with "99".
            If IsLegalSolidWorks() Then
                frmRegistration.lblGeneratedSerialNumberTrial.Text = "Generated Serial Number:"
                frmRegistration.lblGeneratedSerialNumberPerm.Text = "Generated Serial Number:"
            Else
                frmRegistration.lblGeneratedSerialNumberTrial.Text = "Generated Serial Number*:"
                frmRegistration.lblGeneratedSerialNumberPerm.Text = "Generated Serial Number*:"
            End If
            Return Me.GetWindowsID
        ElseIf Default1.objRegistration.Licensing = Registration.SerialNumberType.Create_an_ID_for_this_computer Then
            If IsLegalSolidWorks() Then
                frmRegistration.lblGeneratedSerialNumberTrial.Text = "Generated Serial Number:"
                frmRegistration.lblGeneratedSerialNumberPerm.Text = "Generated Serial Number:"
            Else
                frmRegistration.lblGeneratedSerialNumberTrial.Text = "Generated Serial Number*:"
                frmRegistration.lblGeneratedSerialNumberPerm.Text = "Generated Serial Number*:"
            End If
            Return Me.GetWindowsID
        ElseIf Default1.objRegistration.Licensing = Registration.SerialNumberType.Use_a_SneakerNetHASP Then
            ' Logs in to a HASP only through the license manager on this machine, as the scope XML
            ' names localhost, and returns the key's haspid formatted as a serial.
            Dim key As String = "YOUR_HASP_VENDOR_CODE"

            Dim keyInfo As String = "<?xml version=""1.0"" encoding=""UTF-8"" ?>" &
                                    " <haspscope>" &
                                    "    <license_manager hostname =""localhost"" />" &
                                    " </haspscope>"

            Dim objHasp As New Hasp(HaspFeature.Default)

            Dim status As HaspStatus
            status = objHasp.Login(key, keyInfo)

            ' Statuses are compared by their names; anything but StatusOk ends this mode with a
            ' message string instead of a number.
            If HaspStatus.StatusOk.ToString = status.ToString Then
            Else
                Return "SneakerNet not found (login)."
            End If

            Dim ssi As String = Nothing

            Dim si As HaspStatus = objHasp.GetSessionInfo(Hasp.KeyInfo, ssi)
            If HaspStatus.StatusOk.ToString = si.ToString Then
                Dim newRC As String = GetHaspID(ssi, "haspid")
                ' The ID is zero-padded to 16 characters, its fourth character is replaced by "7"
                ' and the result is grouped; e.g. haspid "123456789" -> "0000000123456789" ->
                ' "0007 0001 2345 6789". The NetHASP branch uses "8" in that place instead.
                newRC = newRC.PadLeft(16, "0")
                strFingerNum = Mid(newRC, 1, 3) & "7 " & Mid(newRC, 5, 4) & " " & Mid(newRC, 9, 4) & " " & Mid(newRC, 13, 4)
            Else
                strFingerNum = "SneakerNet not found (session)."
            End If

            Return strFingerNum
        ElseIf Default1.objRegistration.Licensing = Registration.SerialNumberType.Use_a_NetHASP Then
            'Code added to retrieve NetHASP information that could cover working with the  HASP as well:
            'This code uses the older API that requires the use of an assembly from Aladdin.
            Dim objFeature As HaspFeature = HaspFeature.FromProgNum(1)
            objFeature.SetOptions(FeatureOptions.Classic, FeatureOptions.Default)

            Dim key As String = "YOUR_HASP_VENDOR_CODE"

            Cursor.Current = Cursors.WaitCursor
            Dim ssi As String = Nothing

            ' The Hasp object is created and logged in once and kept on Default1.objRegistration.
            ' Later calls reuse it and the status left in bf until HASPNetLogout disposes it and
            ' sets it back to Nothing. An exception from Login is swallowed, leaving bf at its
            ' previous value.
            If Default1.objRegistration.objNetHasp Is Nothing Then
                Default1.objRegistration.objNetHasp = New Hasp(objFeature)
                Try
                    'Aladdin gets this to work creating the features and then logging in without the try catch.
                    Me.bf = Default1.objRegistration.objNetHasp.Login(System.Text.Encoding.Default.GetBytes(key))
                Catch ex As Exception
                End Try
            End If

            ' If the first vendor code is rejected, one retry is made with the second code on the
            ' same Hasp object, outside any Try.
            If bf.Equals(HaspStatus.InvalidVendorCode) Then
                key = "YOUR_SECOND_HASP_VENDOR_CODE"
                Me.bf = Default1.objRegistration.objNetHasp.Login(System.Text.Encoding.Default.GetBytes(key))
            End If

            ' Only StatusOk sets blnNetLogin to True, which is what lets HASPNetLogout release the
            ' session later. Every other status returns its name, with extra wording for
            ' HaspNotFound and InvalidHandle.
            Select Case bf
                Case HaspStatus.StatusOk
                    ' bf now receives the GetSessionInfo status. A later call that reuses the
                    ' existing object therefore switches on that status rather than the login
                    ' status.
                    Me.bf = Default1.objRegistration.objNetHasp.GetSessionInfo(Hasp.KeyInfo.ToString, ssi)
                    Dim newRC As String = GetHaspID(ssi, "haspid")
                    newRC = newRC.PadLeft(16, "0")
                    statSNnet = Mid(newRC, 1, 3) & "8 " & Mid(newRC, 5, 4) & " " & Mid(newRC, 9, 4) & " " & Mid(newRC, 13, 4)

                    Default1.objRegistration.blnNetLogin = True

                    strFingerNum = statSNnet
                Case HaspStatus.HaspNotFound
                    statSNnet = "A license may not be available, the license manager or HASP device not found - " & bf.ToString
                    strFingerNum = statSNnet
                    Default1.objRegistration.blnNetLogin = False
                Case HaspStatus.InvalidHandle
                    statSNnet = "License manager or HASP device not found - " & bf.ToString
                    strFingerNum = statSNnet
                    Default1.objRegistration.blnNetLogin = False
                Case HaspStatus.FeatureNotFound
                    statSNnet = bf.ToString
                    strFingerNum = statSNnet
                    Default1.objRegistration.blnNetLogin = False
                Case Else
                    statSNnet = bf.ToString
                    strFingerNum = statSNnet
                    Default1.objRegistration.blnNetLogin = False
            End Select

            Return strFingerNum

        End If
        Return ""
    End Function
    ''' <summary>
    ''' Searches the split pieces after index 0 for the first one starting with strKey. It returns
    ''' that piece minus its first 7 characters, the length of "haspid&gt;" for the key used here.
    ''' Example: a piece "haspid&gt;123456789" yields "123456789"; with no matching piece the result
    ''' is an empty string.
    ''' </summary>
    Protected Function GetHaspID(ByVal strText As String, ByVal strKey As String) As String
        'Used by haspService which hasn't re-written in GearTrax.  It is not a reg key.
        'The info comes from a Hasp memory stick.
        Dim strInfo() As String = strText.Split("<" & strKey)
        'Define the block.

        Dim sngNext As Short
        Dim strHasp As String = ""
        For sngNext = 1 To strInfo.Length - 1
            If Left(strInfo(sngNext), strKey.Length) = strKey Then
                strHasp = Right(strInfo(sngNext), strInfo(sngNext).Length - 7)
                Exit For
            End If
        Next
        Return strHasp
    End Function
    ''' <summary>
    ''' Browsable(False) hides this from designers and property grids. The backing field is
    ''' NonSerialized, so a deserialized copy starts with Nothing here.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property objNetHasp() As Hasp
        Get
            Return m_objNetHasp
        End Get
        Set(ByVal value As Hasp)
            m_objNetHasp = value
        End Set
    End Property
    ''' <summary>
    ''' SerialNumber and HASPNetLogout write this flag through Default1.objRegistration, and
    ''' HASPNetLogout does nothing unless it is True.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property blnNetLogin() As Boolean
        Get
            Return m_blnNetLogin
        End Get
        Set(ByVal value As Boolean)
            m_blnNetLogin = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)>
    Public Property blnLocalLogin() As Boolean
        Get
            Return m_blnLocalLogin
        End Get
        Set(ByVal value As Boolean)
            m_blnLocalLogin = value
        End Set
    End Property

    ''' <summary>
    ''' Releases the network session only when Default1.objRegistration has both the login flag and
    ''' a Hasp object. Whatever Logout returns, the object is disposed and cleared and the flag
    ''' reset, so the next NetHASP call logs in afresh. The result is True only for a StatusOk
    ''' logout.
    ''' </summary>
    Public Function HASPNetLogout() As Boolean

        If Default1.objRegistration.blnNetLogin And Not Default1.objRegistration.objNetHasp Is Nothing Then
            'This should log the NetHasp ID out.
            Dim status As New HaspStatus

            'Gets rid of the old status.
            status = Nothing
            'The statement should logout the NetHasp allowing a new user to get in.
            status = Default1.objRegistration.objNetHasp.Logout()
            If status = HaspStatus.StatusOk Then
                Default1.objRegistration.objNetHasp.Dispose()
                Default1.objRegistration.objNetHasp = Nothing

                Default1.objRegistration.blnNetLogin = False
                Return True
            End If

            ' A failed logout still drops the object, so no later call can retry the logout on it.
            Default1.objRegistration.objNetHasp.Dispose()
            Default1.objRegistration.objNetHasp = Nothing

            Default1.objRegistration.blnNetLogin = False
            Return False
        Else
            Return False
        End If
    End Function
#End Region
End Class
