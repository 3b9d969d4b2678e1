Imports Microsoft.Win32
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap
Imports GearTrax

''' <summary>
''' Each test makes its own frmRegistration or Registration, but some also use the shared
''' Default1.objRegistration, and those that change its Licensing set it back to Please_Select.
''' </summary>
Public Class RegistrationTests

    <Fact>
    Public Sub OkToRunRefusesWithoutImageAndWithMadeUpCode()
        Dim f As New frmRegistration
        f.txt10DaySerialNumber.Text = "1234 5678 9012 3456"
        f.txt10DayCode.Text = "ABCD EFGH IJKL MNOP"
        Dim intHiddenDate As Integer = Default1.objRegistration.GetHiddendate()
        Assert.False(f.OK_to_Run())
        ' A refused code never reaches the trial branch, which would stamp the hidden date.
        Assert.Equal(intHiddenDate, Default1.objRegistration.GetHiddendate())
        Assert.False(Default1.objRegistration.Killed)
    End Sub

    <Fact>
    Public Sub HiddenDateSurvivesSavingAndStaysAheadOfToday()
        Dim r As New Registration
        r.SetHiddenDate(Date.Now.AddDays(3))
        ' Serializing with the File context and reading back checks that the hidden date set above
        ' survives being saved.
        Dim sf As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
        Dim ms As New MemoryStream
        sf.Serialize(ms, r)
        ms.Position = 0
        Dim back As Registration = CType(sf.Deserialize(ms), Registration)
        Dim later As Date = Date.Now.AddDays(3)
        ' The hidden date is one integer, year times 1000 plus day of year, so a later day always
        ' compares larger, even across a year end.
        Assert.Equal(later.Year * 1000 + later.DayOfYear, back.GetHiddendate())
        Assert.True(back.GetHiddendate() > Date.Now.Year * 1000 + Date.Now.DayOfYear)
    End Sub

    <Fact>
    Public Sub ExpirationDateNeedsNineteenCharacterCodeAndSerial()
        Dim f As New frmRegistration
        ' A short code with a full-length serial, then the reverse, each give an empty string
        ' rather than a date.
        Assert.Equal("", f.ExtractExpirationDate("SHORT", "1234 5678 9012 3456"))
        Assert.Equal("", f.ExtractExpirationDate("ABCD EFGH IJKL MNOP", "1234"))
    End Sub

    <Fact>
    Public Sub HaspSerialNumbersAnswerNotFound()
        Dim fp As New Fingerprint
        Try
            ' With no HASP key present, both HASP modes make SerialNumber return a not-found
            ' message instead of a number, and the NetHASP attempt leaves blnNetLogin false.
            Default1.objRegistration.Licensing = Registration.SerialNumberType.Use_a_SneakerNetHASP
            Assert.Equal("SneakerNet not found (login).", fp.SerialNumber())
            Default1.objRegistration.Licensing = Registration.SerialNumberType.Use_a_NetHASP
            Assert.EndsWith("not found - HaspNotFound", fp.SerialNumber())
            Assert.False(Default1.objRegistration.blnNetLogin)
        Finally
            Default1.objRegistration.Licensing = Registration.SerialNumberType.Please_Select
        End Try
    End Sub

    <Fact>
    Public Sub ComputerIdIsMadeFromTheWindowsProductId()
        Dim strKey As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion"
        Dim f As New frmRegistration
        f.Show()
        ' The ProductId value is written before the ID option is selected, because selecting it
        ' reads the value and fills txtGeneratedSerialNumber.
        Registry.LocalMachine.CreateSubKey(strKey).SetValue("ProductId", "00330-80000-00000-AA478")
        Try
            f.cboSerialNumberType.SelectedItem = Registration.SerialNumberType.Create_an_ID_for_this_computer
        Finally
            Registry.LocalMachine.OpenSubKey(strKey, True).DeleteValue("ProductId")
            Default1.objRegistration.Licensing = Registration.SerialNumberType.Please_Select
        End Try
        Assert.Equal("5151 5656 5255 6565", f.txtGeneratedSerialNumber.Text)
        ' A generated computer ID alone does not let OK_to_Run pass.
        Assert.False(f.OK_to_Run())
        f.Close()
    End Sub

End Class
