Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.IO
Imports System.Security.AccessControl
Imports System.Drawing
Imports System.Environment
Imports System.Windows.Forms.Screen
Imports System.Math

''' <summary>
''' Registration and trial-licensing form. It reads identity text and a serial number hidden in a
''' registration bitmap by comparing its pixels against a reference security bitmap chosen by the
''' application's major version. It validates trial codes against a serial number and an expiration
''' date. It persists the shared objRegistration object to a SOAP file in the options folder.
''' OK_to_Run is the central check that other handlers call before enabling or disabling the main
''' form.
''' </summary>
Public Class frmRegistration

#Region "Declarations"

    Enum eCodedType
        CompanyName
        Email
        SerialNumber
        RegType
    End Enum

    ''' <summary>
    ''' Six-letter names that LoadRegistration passes through Enum.Parse against the decoded
    ''' registration-type text. The first six map to a licensing type only. The PRO-suffixed six
    ''' also set PROMode. The PRB-suffixed six set PROMode and SizingMode as well. Enum.Parse also
    ''' accepts numeric strings, so member order decides what a decoded digit string maps to.
    ''' </summary>
    Enum eRegType6
        SOLIDW
        GTXSNL
        NETHAS
        SNEAKE
        CAMWOR
        STANDA
        SLDPRO
        SNLPRO
        NETPRO
        SNEPRO
        CAMPRO
        STAPRO
        SLDPRB
        SNLPRB
        NETPRB
        SNEPRB
        CAMPRB
        STAPRB
    End Enum

    ''' <summary>
    ''' Selects which colour channel of each pixel DecodeText and DecodeSerialNumber read the hidden
    ''' difference from.
    ''' </summary>
    Enum eLayer
        Blue
        Green
        Red
    End Enum

    ''' <summary>
    ''' The Flat_ values are honoured only by DecodeSerialNumber, which sums blocks of pixels.
    ''' Horizontal and Vertical are honoured only by DecodeText, which reads one character per pixel
    ''' pair. Any other value makes the corresponding decoder return an empty string.
    ''' </summary>
    Enum eOrientation
        Flat_Horizontal
        Flat_Vertical
        Horizontal
        Vertical
    End Enum

    ''' <summary>
    ''' Screen capture produced by CaptureForm1 or CaptureForm2 and then placed on the clipboard by
    ''' the capture buttons.
    ''' </summary>
    Private m_Image As Bitmap
    ''' <summary>
    ''' Days remaining on a trial code, written by OK_to_Run and shown by btn10Day_Click. It is set
    ''' to -99 whenever the expiration date falls outside the accepted window.
    ''' </summary>
    Private m_intDaysLeft As Short
    ''' <summary>
    ''' Holds the 29-character buffer written by SetHiddenDate. GetHiddendate reads five digit
    ''' positions back out of it. An empty value makes GetHiddendate return 0.
    ''' </summary>
    Private m_strRecycleCost As String
    ''' <summary>
    ''' Set on MouseDown only when the picture box holds an image. It is cleared on the next
    ''' MouseMove, so a drag starts at most once per press.
    ''' </summary>
    Private m_MouseIsDown As Boolean
    ''' <summary>
    ''' Supplies, for each hidden field, the start point, channel layer, orientation and length that
    ''' the decoders take as arguments.
    ''' </summary>
    Public myArea As CodedArea = New CodedArea
    ''' <summary>
    ''' True only while a trial code has passed OK_to_Run through btn10Day_Click. It is reset to
    ''' False when that check fails.
    ''' </summary>
    Public blnRunning10DayCode As Boolean

#End Region

    ''' <summary>
    ''' Decodes the email field from the image into both objRegistration and the text box. It
    ''' reports failure only by the decoder's error text, which starts with "Bad decode".
    ''' </summary>
    Private Function GetEmailTextFromPicture() As Boolean
        Dim temp As String

        With myArea
            temp = DecodeText(.pEM.X, .pEM.Y, .lEM, .oEM, .iEM)
            objRegistration.Email = temp
            txtEmailAddress.Text = temp
        End With

        ' "Bad decode" is exactly ten characters, so the upper-cased first ten characters equal
        ' "BAD DECODE" only for the decoder's error result.
        If UCase(Strings.Left(objRegistration.Email, 10)) = "BAD DECODE" Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Same pattern as the email decode, using the company-name field of myArea. A failure is
    ''' detected by the same ten-character prefix test.
    ''' </summary>
    Private Function GetCompanyNameFromPicture() As Boolean
        Dim temp As String

        With myArea
            temp = DecodeText(.pCN.X, .pCN.Y, .lCN, .oCN, .iCN)
            objRegistration.Company_Name = temp
            txtComanyName.Text = temp
        End With

        If UCase(Strings.Left(objRegistration.Company_Name, 10)) = "BAD DECODE" Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Compares the serial number decoded from the image against the one shown in
    ''' txtGeneratedSerialNumber. Three normalised forms of the shown text are tried, and any one
    ''' matching counts as a match.
    ''' </summary>
    Private Function SerialNumberMatch() As Boolean
        Dim strTestSerialNumber As String

        With myArea
            ' Only the first 16 characters of the decoded digit string take part in the
            ' comparison. DecodeSerialNumber yields one decimal sum per strip, so its length
            ' varies with the sums.
            strTestSerialNumber = Strings.Left(DecodeSerialNumber(.pSN.X, .pSN.Y, .lSN, .oSN), 16)
        End With

        ' The shown text is tried with spaces removed, then with spaces replaced by "0", then with
        ' dashes replaced by "0". For example, a shown "1234-5678" matches a decoded "123405678".
        If strTestSerialNumber = Replace(txtGeneratedSerialNumber.Text, " ", "") Then
            Return True
        ElseIf strTestSerialNumber = Replace(txtGeneratedSerialNumber.Text, " ", "0") Then
            Return True
        ElseIf strTestSerialNumber = Replace(txtGeneratedSerialNumber.Text, "-", "0") Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Builds a group-box caption: a fixed prefix plus one of two product names. The first name is
    ''' chosen when the relevant combo box text contains it; otherwise the second is used.
    ''' </summary>
    Private Sub SetCADGroupBoxText()

        Dim strCADGroupBoxText As String
        strCADGroupBoxText = "CAD - "

        ' With a registration image at the primary path, the full serial-number type decides the
        ' name. Without one, the trial code type decides it.
        If RegImagePresent() Then
            If InStr(cboSerialNumberType.Text, "CAMWorks") <> 0 Then
                strCADGroupBoxText &= "CAMWorks"
            Else
                strCADGroupBoxText &= "SOLIDWORKS"
            End If
        Else
            If InStr(cbo10DayCodeType.Text, "CAMWorks") <> 0 Then
                strCADGroupBoxText &= "CAMWorks"
            Else
                strCADGroupBoxText &= "SOLIDWORKS"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Recovers a ten-character expiration date from a 19-character trial code and a 19-character
    ''' serial number. Each output digit is derived from one letter of the code and one digit of the
    ''' serial. The layout of the result follows the current culture's short date pattern, because
    ''' OK_to_Run later parses it with Convert.ToDateTime. The function returns "" when either input
    ''' has the wrong length, and "Invalid Date Format" when no known pattern matches.
    ''' </summary>
    Public Function ExtractExpirationDate(ByVal RegCode As String, ByVal Serial As String) As String

        Dim A1 As Integer
        Dim B1 As Integer
        Dim C1 As Integer
        Dim D1 As Integer
        Dim Z1 As Integer
        Dim A2 As Integer
        Dim B2 As Integer
        Dim C2 As Integer
        Dim r1 As Integer
        Dim r2 As Integer
        Dim r3 As Integer
        Dim r4 As Integer
        Dim R11 As Integer
        Dim R12 As Integer
        Dim R13 As Integer
        Dim R14 As Integer

        ' Only the last nine characters of each input are used. Character 5 of those nine is
        ' skipped in both inputs.
        If RegCode.Length = 19 Then
            RegCode = Strings.Right(RegCode, 9)
        Else
            ExtractExpirationDate = ""
            Exit Function
        End If

        If Serial.Length = 19 Then
            Serial = Strings.Right(Serial, 9)
        Else
            ExtractExpirationDate = ""
            Exit Function
        End If

        ' Each code letter becomes its offset from "A", so "A" gives 0 and "H" gives 7.
        A1 = Asc(Mid(RegCode, 1, 1)) - 65
        B1 = Asc(Mid(RegCode, 2, 1)) - 65
        C1 = Asc(Mid(RegCode, 3, 1)) - 65
        D1 = Asc(Mid(RegCode, 4, 1)) - 65
        Z1 = Asc(Mid(RegCode, 6, 1)) - 65

        A2 = Asc(Mid(RegCode, 7, 1)) - 65
        B2 = Asc(Mid(RegCode, 8, 1)) - 65
        C2 = Asc(Mid(RegCode, 9, 1)) - 65

        ' Val reads each serial character as a number. A non-digit character reads as 0.
        r1 = Val(Mid(Serial, 1, 1))
        r2 = Val(Mid(Serial, 2, 1))
        r3 = Val(Mid(Serial, 3, 1))
        r4 = Val(Mid(Serial, 4, 1))
        R11 = Val(Mid(Serial, 6, 1))

        R12 = Val(Mid(Serial, 7, 1))
        R13 = Val(Mid(Serial, 8, 1))
        R14 = Val(Mid(Serial, 9, 1))

        ' The branches below are tested in order, and the first pattern that matches fixes where
        ' the day, month and year digits are written.
        Dim ci As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
        Dim cultureDateFormat As String = ci.DateTimeFormat.ShortDatePattern
        ' Ten spaces, so that Mid assignment can place each character at a fixed position in the
        ' result.
        ExtractExpirationDate = "          "

        If UCase(Mid(cultureDateFormat, 1, 2) = "MM") And UCase(Mid(cultureDateFormat, 4, 2)) = "DD" And (UCase(Mid(cultureDateFormat, 7, 4)) = "YYYY" Or UCase(Mid(cultureDateFormat, 7, 2) = "YY")) Then
            'month /day /year
            'Serial day, year, month
            Mid(ExtractExpirationDate, 1, 1) = Chr(B2 - R14 + 48)
            ' Month-first pattern. Each character is a letter offset minus a serial digit plus 48,
            ' which turns the difference into an ASCII digit. For example, code letter "H" (7)
            ' with serial digit 3 gives Chr(52), which is "4". Positions 1-2 hold the month, 4-5
            ' the day and 7-10 the year, with "-" separators.
            Mid(ExtractExpirationDate, 2, 1) = Chr(D1 - R11 + 48)
            Mid(ExtractExpirationDate, 3, 1) = "-"
            Mid(ExtractExpirationDate, 4, 1) = Chr(B1 - r1 + 48)
            Mid(ExtractExpirationDate, 5, 1) = Chr(C2 - R12 + 48)
            Mid(ExtractExpirationDate, 6, 1) = "-"
            Mid(ExtractExpirationDate, 7, 1) = Chr(A2 - r3 + 48)
            Mid(ExtractExpirationDate, 8, 1) = Chr(C1 - r2 + 48)
            Mid(ExtractExpirationDate, 9, 1) = Chr(A1 - r4 + 48)
            Mid(ExtractExpirationDate, 10, 1) = Chr(Z1 - R13 + 48)
        ElseIf UCase(Mid(cultureDateFormat, 1, 2)) = "DD" And UCase(Mid(cultureDateFormat, 4, 2)) = "MM" And (UCase(Mid(cultureDateFormat, 7, 4) = "YYYY") Or UCase(Mid(cultureDateFormat, 7, 2)) = "YY") Then
            'day/month/  year
            'Serial day, year, month
            Mid(ExtractExpirationDate, 4, 1) = Chr(B2 - R14 + 48)
            ' Day-first pattern. The same eight computed digits are used, but the month pair moves
            ' to positions 4-5 and the day pair to 1-2. The year stays in positions 7-10.
            Mid(ExtractExpirationDate, 5, 1) = Chr(D1 - R11 + 48)
            Mid(ExtractExpirationDate, 3, 1) = "-"
            Mid(ExtractExpirationDate, 1, 1) = Chr(B1 - r1 + 48)
            Mid(ExtractExpirationDate, 2, 1) = Chr(C2 - R12 + 48)
            Mid(ExtractExpirationDate, 6, 1) = "-"
            Mid(ExtractExpirationDate, 7, 1) = Chr(A2 - r3 + 48)
            Mid(ExtractExpirationDate, 8, 1) = Chr(C1 - r2 + 48)
            Mid(ExtractExpirationDate, 9, 1) = Chr(A1 - r4 + 48)
            Mid(ExtractExpirationDate, 10, 1) = Chr(Z1 - R13 + 48)
        ElseIf UCase(Mid(cultureDateFormat, 1, 1)) = "D" And UCase(Mid(cultureDateFormat, 3, 1)) = "M" And (UCase(Mid(cultureDateFormat, 5, 4) = "YYYY") Or UCase(Mid(cultureDateFormat, 5, 2)) = "YY") Then
            'd/m/yyyy
            Mid(ExtractExpirationDate, 4, 1) = Chr(B2 - R14 + 48)
            ' Single-letter day and month pattern. It produces the same day-first layout as the
            ' two-letter case above.
            Mid(ExtractExpirationDate, 5, 1) = Chr(D1 - R11 + 48)
            Mid(ExtractExpirationDate, 3, 1) = "-"
            Mid(ExtractExpirationDate, 1, 1) = Chr(B1 - r1 + 48)
            Mid(ExtractExpirationDate, 2, 1) = Chr(C2 - R12 + 48)
            Mid(ExtractExpirationDate, 6, 1) = "-"
            Mid(ExtractExpirationDate, 7, 1) = Chr(A2 - r3 + 48)
            Mid(ExtractExpirationDate, 8, 1) = Chr(C1 - r2 + 48)
            Mid(ExtractExpirationDate, 9, 1) = Chr(A1 - r4 + 48)
            Mid(ExtractExpirationDate, 10, 1) = Chr(Z1 - R13 + 48)
        ElseIf UCase(Mid(cultureDateFormat, 1, 1)) = "D" And UCase(Mid(cultureDateFormat, 3, 2)) = "MM" And (UCase(Mid(cultureDateFormat, 6, 4) = "YYYY") Or UCase(Mid(cultureDateFormat, 6, 2)) = "YY") Then
            'd/mm/yyyy
            Mid(ExtractExpirationDate, 4, 1) = Chr(B2 - R14 + 48)
            ' Single-letter day with two-letter month. It again produces the day-first layout.
            Mid(ExtractExpirationDate, 5, 1) = Chr(D1 - R11 + 48)
            Mid(ExtractExpirationDate, 3, 1) = "-"
            Mid(ExtractExpirationDate, 1, 1) = Chr(B1 - r1 + 48)
            Mid(ExtractExpirationDate, 2, 1) = Chr(C2 - R12 + 48)
            Mid(ExtractExpirationDate, 6, 1) = "-"
            Mid(ExtractExpirationDate, 7, 1) = Chr(A2 - r3 + 48)
            Mid(ExtractExpirationDate, 8, 1) = Chr(C1 - r2 + 48)
            Mid(ExtractExpirationDate, 9, 1) = Chr(A1 - r4 + 48)
            Mid(ExtractExpirationDate, 10, 1) = Chr(Z1 - R13 + 48)
        ElseIf UCase(Mid(cultureDateFormat, 1, 1)) = "M" And UCase(Mid(cultureDateFormat, 3, 1)) = "D" And (UCase(Mid(cultureDateFormat, 5, 4) = "YYYY") Or UCase(Mid(cultureDateFormat, 5, 2)) = "YY") Then
            'm/d/yyyy
            Mid(ExtractExpirationDate, 1, 1) = Chr(B2 - R14 + 48)
            ' Single-letter month and day. It produces the month-first layout of the first branch.
            Mid(ExtractExpirationDate, 2, 1) = Chr(D1 - R11 + 48)
            Mid(ExtractExpirationDate, 3, 1) = "-"
            Mid(ExtractExpirationDate, 4, 1) = Chr(B1 - r1 + 48)
            Mid(ExtractExpirationDate, 5, 1) = Chr(C2 - R12 + 48)
            Mid(ExtractExpirationDate, 6, 1) = "-"
            Mid(ExtractExpirationDate, 7, 1) = Chr(A2 - r3 + 48)
            Mid(ExtractExpirationDate, 8, 1) = Chr(C1 - r2 + 48)
            Mid(ExtractExpirationDate, 9, 1) = Chr(A1 - r4 + 48)
            Mid(ExtractExpirationDate, 10, 1) = Chr(Z1 - R13 + 48)
        ElseIf UCase(Mid(cultureDateFormat, 1, 1)) = "M" And UCase(Mid(cultureDateFormat, 3, 2)) = "DD" And (UCase(Mid(cultureDateFormat, 6, 4) = "YYYY") Or UCase(Mid(cultureDateFormat, 6, 2)) = "YY") Then
            'm/dd/yyyy
            Mid(ExtractExpirationDate, 1, 1) = Chr(B2 - R14 + 48)
            ' Single-letter month with two-letter day. It produces the month-first layout.
            Mid(ExtractExpirationDate, 2, 1) = Chr(D1 - R11 + 48)
            Mid(ExtractExpirationDate, 3, 1) = "-"
            Mid(ExtractExpirationDate, 4, 1) = Chr(B1 - r1 + 48)
            Mid(ExtractExpirationDate, 5, 1) = Chr(C2 - R12 + 48)
            Mid(ExtractExpirationDate, 6, 1) = "-"
            Mid(ExtractExpirationDate, 7, 1) = Chr(A2 - r3 + 48)
            Mid(ExtractExpirationDate, 8, 1) = Chr(C1 - r2 + 48)
            Mid(ExtractExpirationDate, 9, 1) = Chr(A1 - r4 + 48)
            Mid(ExtractExpirationDate, 10, 1) = Chr(Z1 - R13 + 48)
        ElseIf UCase(Mid(cultureDateFormat, 1, 2)) = "YY" And UCase(Mid(cultureDateFormat, 4, 2)) = "MM" And UCase(Mid(cultureDateFormat, 7, 2)) = "DD" Then
            'yy-mm-dd
            Mid(ExtractExpirationDate, 1, 1) = Chr(A2 - r3 + 48)
            ' Two-letter year first. The four year digits still fill positions 1-4, followed by
            ' month at 6-7 and day at 9-10.
            Mid(ExtractExpirationDate, 2, 1) = Chr(C1 - r2 + 48)
            Mid(ExtractExpirationDate, 3, 1) = Chr(A1 - r4 + 48)
            Mid(ExtractExpirationDate, 4, 1) = Chr(Z1 - R13 + 48)
            Mid(ExtractExpirationDate, 5, 1) = "-"
            Mid(ExtractExpirationDate, 6, 1) = Chr(B2 - R14 + 48)
            Mid(ExtractExpirationDate, 7, 1) = Chr(D1 - R11 + 48)
            Mid(ExtractExpirationDate, 8, 1) = "-"
            Mid(ExtractExpirationDate, 9, 1) = Chr(B1 - r1 + 48)
            Mid(ExtractExpirationDate, 10, 1) = Chr(C2 - R12 + 48)
        ElseIf UCase(Mid(cultureDateFormat, 1, 4)) = "YYYY" And UCase(Mid(cultureDateFormat, 6, 2)) = "MM" And UCase(Mid(cultureDateFormat, 9, 2)) = "DD" Then
            'yyyy-mm-dd
            Mid(ExtractExpirationDate, 1, 1) = Chr(A2 - r3 + 48)
            ' Four-letter year first with two-letter month and day. It produces the same
            ' year-month-day layout.
            Mid(ExtractExpirationDate, 2, 1) = Chr(C1 - r2 + 48)
            Mid(ExtractExpirationDate, 3, 1) = Chr(A1 - r4 + 48)
            Mid(ExtractExpirationDate, 4, 1) = Chr(Z1 - R13 + 48)
            Mid(ExtractExpirationDate, 5, 1) = "-"
            Mid(ExtractExpirationDate, 6, 1) = Chr(B2 - R14 + 48)
            Mid(ExtractExpirationDate, 7, 1) = Chr(D1 - R11 + 48)
            Mid(ExtractExpirationDate, 8, 1) = "-"
            Mid(ExtractExpirationDate, 9, 1) = Chr(B1 - r1 + 48)
            Mid(ExtractExpirationDate, 10, 1) = Chr(C2 - R12 + 48)
        ElseIf UCase(Mid(cultureDateFormat, 1, 2)) = "DD" And UCase(Mid(cultureDateFormat, 4, 3)) = "MMM" And (UCase(Mid(cultureDateFormat, 8, 4) = "YYYY") Or UCase(Mid(cultureDateFormat, 8, 2)) = "YY") Then
            'dd/mmm/yyyy
            Mid(ExtractExpirationDate, 4, 1) = Chr(B2 - R14 + 48)
            ' Day with three-letter month. It still writes the numeric day-first layout, because
            ' only the position of the day and month pairs matters here.
            Mid(ExtractExpirationDate, 5, 1) = Chr(D1 - R11 + 48)
            Mid(ExtractExpirationDate, 3, 1) = "-"
            Mid(ExtractExpirationDate, 1, 1) = Chr(B1 - r1 + 48)
            Mid(ExtractExpirationDate, 2, 1) = Chr(C2 - R12 + 48)
            Mid(ExtractExpirationDate, 6, 1) = "-"
            Mid(ExtractExpirationDate, 7, 1) = Chr(A2 - r3 + 48)
            Mid(ExtractExpirationDate, 8, 1) = Chr(C1 - r2 + 48)
            Mid(ExtractExpirationDate, 9, 1) = Chr(A1 - r4 + 48)
            Mid(ExtractExpirationDate, 10, 1) = Chr(Z1 - R13 + 48)
        ElseIf UCase(Mid(cultureDateFormat, 1, 4)) = "YYYY" And UCase(Mid(cultureDateFormat, 5, 1)) = "M" And UCase(Mid(cultureDateFormat, 7, 1)) = "D" Then
            'yyyy\mm\dd
            Mid(ExtractExpirationDate, 1, 1) = Chr(A2 - r3 + 48)
            ' Four-letter year followed directly by single-letter month and day fields. It
            ' produces the year-month-day layout.
            Mid(ExtractExpirationDate, 2, 1) = Chr(C1 - r2 + 48)
            Mid(ExtractExpirationDate, 3, 1) = Chr(A1 - r4 + 48)
            Mid(ExtractExpirationDate, 4, 1) = Chr(Z1 - R13 + 48)
            Mid(ExtractExpirationDate, 5, 1) = "-"
            Mid(ExtractExpirationDate, 6, 1) = Chr(B2 - R14 + 48)
            Mid(ExtractExpirationDate, 7, 1) = Chr(D1 - R11 + 48)
            Mid(ExtractExpirationDate, 8, 1) = "-"
            Mid(ExtractExpirationDate, 9, 1) = Chr(B1 - r1 + 48)
            Mid(ExtractExpirationDate, 10, 1) = Chr(C2 - R12 + 48)
        Else
            ' OK_to_Run treats this exact text as a failed check.
            ExtractExpirationDate = "Invalid Date Format"
        End If

        ExtractExpirationDate = ExtractExpirationDate

    End Function

    ''' <summary>
    ''' Rebuilds a seven-digit number from the buffer written by SetHiddenDate. The result has the
    ''' same form as Year*1000 + DayOfYear.
    ''' </summary>
    Public Function GetHiddendate() As Integer
        Dim strWeeks As String
        Dim strBuff As String

        strBuff = "2000000"

        strWeeks = m_strRecycleCost

        If strWeeks <> "" Then
            ' Reads buffer positions 21, 13, 9, 25 and 17 into result digits 3 to 7, which is the
            ' inverse of the order SetHiddenDate writes them in. If the stored number's last five
            ' digits are d1..d5, SetHiddenDate puts d3 at 9, d2 at 13, d5 at 17, d1 at 21 and d4
            ' at 25. The order here therefore restores d1 d2 d3 d4 d5 after the leading "20".
            Mid(strBuff, 3, 1) = Mid(strWeeks, 21, 1)   'try 20
            Mid(strBuff, 4, 1) = Mid(strWeeks, 13, 1)   'try 10
            Mid(strBuff, 5, 1) = Mid(strWeeks, 9, 1)   'try 8
            Mid(strBuff, 6, 1) = Mid(strWeeks, 25, 1)  'try 24
            Mid(strBuff, 7, 1) = Mid(strWeeks, 17, 1)    'try 14
            ' A seven-digit value fits exactly in a Single. A non-digit character at any of the
            ' read positions makes the conversion throw.
            Return CInt(Convert.ToSingle(strBuff))
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Scatters the last five digits of Year*1000 + DayOfYear into fixed positions of a filler
    ''' string and stores it in m_strRecycleCost. For any year from 100 on, the number has at least
    ''' six digits, so the scatter runs.
    ''' </summary>
    Public Function SetHiddenDate(ByVal SetDate As Date) As Boolean
        Dim strWeeks As String
        Dim strBuff As String

        strBuff = "ljdou7-78 25t a92 2-0 26q 28b"
        ' Year times 1000 plus the day of the year keeps values ordered by date. This lets
        ' OK_to_Run compare them as plain integers.
        strWeeks = (SetDate.Year * 1000 + SetDate.DayOfYear).ToString
        If Len(strWeeks) > 5 Then
            strWeeks = Strings.Right(strWeeks, 5)
            Mid(strBuff, 9, 1) = Mid(strWeeks, 3, 1)
            Mid(strBuff, 13, 1) = Mid(strWeeks, 2, 1)
            Mid(strBuff, 17, 1) = Mid(strWeeks, 5, 1)
            Mid(strBuff, 21, 1) = Mid(strWeeks, 1, 1)
            Mid(strBuff, 25, 1) = Mid(strWeeks, 4, 1)
        End If
        ' The buffer is stored even when the length test fails. In that case it holds the
        ' unmodified filler.
        m_strRecycleCost = strBuff

        ' The result is a constant, so callers cannot use it to detect success.
        Return False

    End Function

    ''' <summary>
    ''' Looks only at the primary image path. An image present only at the alternative path still
    ''' reports a running trial.
    ''' </summary>
    Public Function IsTrialRunning() As Boolean
        If RegImagePresent() Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Decides whether the application may run. A registration image at either location is checked
    ''' first. If the image's decoded serial matches and the license is accepted, the result is
    ''' True. Otherwise the form's highlighting is updated and the trial code path is tried. The
    ''' trial path checks the code against the serial, the usage-kill flag, the last-use date and
    ''' the expiration window. It records the current date and saves before reading the expiration.
    ''' </summary>
    Public Function OK_to_Run() As Boolean

        If RegImagePresent() Or RegImagePresentAlternative() Then
            'Must have a registered image to run
            'Load the registration image
            If RegImagePresent() Then
                ' The image is loaded only once. Later calls reuse whatever the picture box
                ' already holds.
                If picRegistrationImage.Image Is Nothing Then
                    LoadRegImage()
                End If
            Else
                If picRegistrationImage.Image Is Nothing Then
                    LoadRegImageAlternative()
                End If
            End If
            ' A failed email or company decode ends the check with False before the trial code is
            ' considered.
            If GetEmailTextFromPicture() = False Then Return False
            If GetCompanyNameFromPicture() = False Then Return False

            ' SerialNumberMatch is evaluated again here and below. Each call decodes the image
            ' afresh.
            If SerialNumberMatch() = True And objRegistration.License_Accepted = True Then 'Registered
                boxTrialRegistration.Enabled = False
                btn10Day.Text = "Full Registration Active"
                cboSerialNumberType.Enabled = False
                btnAcceptLicense.BackColor = SystemColors.Control
                txtGeneratedSerialNumber.BackColor = SystemColors.Control
                picSNOK.Visible = False
                SetCADGroupBoxText()
                Return True
            Else
                ' Yellow highlighting and the warning picture mark a serial mismatch, so the user
                ' can see why registration is not active.
                If SerialNumberMatch() = False Then
                    txtGeneratedSerialNumber.BackColor = System.Drawing.Color.Yellow
                    picSNOK.Visible = True
                Else
                    txtGeneratedSerialNumber.BackColor = SystemColors.Control
                    picSNOK.Visible = False
                End If
                ' A matching serial with the license not yet accepted highlights and enables the
                ' accept button. The license must be accepted before the registered branch above
                ' can succeed.
                If SerialNumberMatch() = True And objRegistration.License_Accepted = False Then
                    btnAcceptLicense.BackColor = System.Drawing.Color.Yellow
                    btnAcceptLicense.Enabled = True
                End If

            End If
        End If

        'See if the registration code and serial number match.
        If objRegistration.RegDemoSerialMatch(txt10DaySerialNumber.Text, txt10DayCode.Text) Then
            'Make sure that it has not been used too many times.
            If objRegistration.Killed = True Then
                ' A killed registration stops the trial, and the status text is stored as the
                ' registration code.
                objRegistration.Registration_Code = "EXPIRED: Code 6913"
                Return False
            End If
            'Make sure that it has not been used too far out in the future.
            Dim CurrentDate As Integer = (Date.Now.Year * 1000) + Date.Now.DayOfYear
            ' The last-use date stored by a previous run. A value later than today means the clock
            ' was set back since then, so usage is killed permanently.
            Dim HiddenDate As Integer = objRegistration.GetHiddendate
            ' Both sides use Year*1000 + DayOfYear, so a later date in the same or a later year
            ' always gives a larger number.
            If HiddenDate > CurrentDate Then
                objRegistration.KillUsage()
                objRegistration.Registration_Code = "EXPIRED: Code 6913"
                Return False
            End If
            'Set that it has been used.
            objRegistration.SetHiddenDate(Date.Now)
            ' The new last-use date is saved before the expiration is checked. A run that fails
            ' the expiration test still advances the stored date.
            SaveRegistration()
            'Check for expiration date.
            Dim strExpirationDate As String = ExtractExpirationDate(txt10DayCode.Text, txt10DaySerialNumber.Text)
            ' An empty result means the code or serial was not 19 characters. The check then falls
            ' through to the final False.
            If strExpirationDate = "" Then
            ElseIf strExpirationDate = "Invalid Date Format" Then
                Return False
            Else
                Dim objDate As DateTime
                Try
                    ' Parsed in the current culture, matching the pattern ExtractExpirationDate
                    ' used to lay out the digits. Digits that do not form a real date make the
                    ' parse throw, and the check returns False.
                    objDate = Convert.ToDateTime(strExpirationDate & " 00:00:00 AM")
                Catch ex As Exception
                    strExpirationDate = "Invalid Date Format code 2453."
                    Return False
                End Try
                ' Days are approximated as Year*365 + DayOfYear. For example, day 10 of a year
                ' against day 3 of the same year gives a difference of 7.
                Dim ExpirationDate As Double = (objDate.Year * 365) + objDate.DayOfYear
                Dim intCurrentDate As Integer = Date.Now.Year * 365 + Date.Now.DayOfYear
                Dim dbDifference As Double = ExpirationDate - intCurrentDate
                m_intDaysLeft = -99
                ' Only an expiration between 1 and 34 days ahead is accepted. That count becomes
                ' m_intDaysLeft.
                If dbDifference > 0 And dbDifference < 35 Then 'Make sure time is not too far out.
                    m_intDaysLeft = CShort(dbDifference)
                    btn10Day.BackColor = System.Drawing.Color.PaleGreen
                    SetCADGroupBoxText()
                    Return True
                Else
                    btn10Day.BackColor = System.Drawing.Color.LightYellow
                    btn10Day.Text = dbDifference.ToString & " days left"
                    ' Random.Next excludes its upper bound, so WAIT receives a value from 50 to
                    ' 399.
                    Dim objrandom As New Random
                    Dim dblRndTime As Single = objrandom.Next(50, 400)
                    WAIT(CInt(dblRndTime))
                End If
            End If
        End If
        ' Reached whenever neither the registered path nor the trial path returned True.
        Return False
    End Function

    ''' <summary>
    ''' Reads a hidden text field by subtracting the reference security image's pixel channel from
    ''' the registration image's pixel channel. Two adjacent pixels supply a tens digit and a units
    ''' digit, so each character code is C1*10 + C2. Any exception, including one from a missing
    ''' reference image or a pixel outside the bitmap, returns the fixed "Bad decode" text. Callers
    ''' test for that text.
    ''' </summary>
    Public Function DecodeText(ByVal W As Short, ByVal H As Short, ByVal myLayer As eLayer, ByVal myOrientation As eOrientation, ByVal iTextLengthMax As Short) As String

        Dim strText As String
        Dim I As Short
        Dim ColorPast1 As System.Drawing.Color
        Dim ColorPresent1 As System.Drawing.Color
        Dim ColorPast2 As System.Drawing.Color
        Dim ColorPresent2 As System.Drawing.Color
        Dim C1 As Byte
        Dim C2 As Byte
        Dim iValue As Short
        Dim bmpSecImage As Bitmap
        ' The reference image is chosen by the application's major version. An unlisted version
        ' shows a message and leaves bmpSecImage empty, so the first GetPixel fails and the catch
        ' returns the error text.
        Select Case My.Application.Info.Version.Major
            Case 2014
                bmpSecImage = picSecurityImage2014.Image
            Case 2015
                bmpSecImage = picSecurityImage2015.Image
            Case 2016
                bmpSecImage = picSecurityImage2016.Image
            Case 2017
                bmpSecImage = picSecurityImage2017.Image
            Case 2018
                bmpSecImage = picSecurityImage2018.Image
            Case 2019
                bmpSecImage = picSecurityImage2019.Image
            Case 2020
                bmpSecImage = picSecurityImage2020.Image
            Case 2021
                bmpSecImage = picSecurityImage2021.Image
            Case 2022
                bmpSecImage = picSecurityImage2022.Image
            Case 2023
                bmpSecImage = picSecurityImage2023.Image
            Case 2024
                bmpSecImage = picSecurityImage2024.Image
            Case Else
                MessageBox.Show("Pic missing")
        End Select
        ' The registration image must already be loaded into the picture box, by LoadRegImage or
        ' LoadRegImageAlternative.
        Dim bmpImage As Bitmap = picRegistrationImage.Image
        strText = ""

        Try
            Select Case myOrientation
                Case eOrientation.Horizontal
                    ' Horizontal text runs along row H, with units digits from row H + 1. The
                    ' maximum length is the number of pixel columns read, not the number of
                    ' characters kept.
                    For I = W To W + iTextLengthMax - 1
                        ColorPast1 = bmpSecImage.GetPixel(I, H)
                        ColorPresent1 = bmpImage.GetPixel(I, H)
                        ColorPast2 = bmpSecImage.GetPixel(I, H + 1)
                        ColorPresent2 = bmpImage.GetPixel(I, H + 1)
                        Select Case myLayer
                            Case eLayer.Blue
                                ' C1 and C2 are Bytes. A registration channel lower than the
                                ' reference channel gives a negative difference, which cannot be
                                ' stored and throws into the catch.
                                C1 = ColorPresent1.B - ColorPast1.B
                                C2 = ColorPresent2.B - ColorPast2.B
                            Case eLayer.Green
                                C1 = ColorPresent1.G - ColorPast1.G
                                C2 = ColorPresent2.G - ColorPast2.G
                            Case eLayer.Red
                                C1 = ColorPresent1.R - ColorPast1.R
                                C2 = ColorPresent2.R - ColorPast2.R
                        End Select
                        ' For example, differences of 6 and 5 give 65, which is "A".
                        iValue = (C1 * 10) + C2
                        ' Codes outside 31 to 226 are dropped. Unused pixels whose differences
                        ' produce such codes, such as 0 and 0, do not add characters, so text
                        ' shorter than the length limit decodes cleanly.
                        If iValue > 30 And iValue < 227 Then strText &= Chr(iValue)
                    Next I
                Case eOrientation.Vertical
                    For I = H To H + iTextLengthMax - 1
                        ColorPresent1 = bmpImage.GetPixel(W, I)
                        ColorPast1 = bmpSecImage.GetPixel(W, I)
                        ColorPresent2 = bmpImage.GetPixel(W + 1, I)
                        ColorPast2 = bmpSecImage.GetPixel(W + 1, I)
                        Select Case myLayer
                            Case eLayer.Blue
                                C1 = ColorPresent1.B - ColorPast1.B
                                C2 = ColorPresent2.B - ColorPast2.B
                            Case eLayer.Green
                                C1 = ColorPresent1.G - ColorPast1.G
                                C2 = ColorPresent2.G - ColorPast2.G
                            Case eLayer.Red
                                C1 = ColorPresent1.R - ColorPast1.R
                                C2 = ColorPresent2.R - ColorPast2.R
                        End Select
                        iValue = (C1 * 10) + C2
                        If iValue > 30 And iValue < 227 Then strText &= Chr(iValue)
                    Next I
            End Select
            ' Vertical text has already run down column W, with units digits from column W + 1.
            Return strText
        Catch ex As Exception
            Return ("Bad decode 13695.")
        End Try

    End Function

    ''' <summary>
    ''' Reads the serial number hidden in a 19 by 11 block of pixels. Each of the 19 strips is
    ''' summed channel by channel against the reference image, and the sum is appended as decimal
    ''' text. For example, strip sums of 3, 12 and 0 give "3120". Exceptions return a fixed "Bad
    ''' decode" text, which never equals a generated serial.
    ''' </summary>
    Public Function DecodeSerialNumber(ByVal W As Short, ByVal H As Short, ByVal myLayer As eLayer, ByVal myOrientation As eOrientation) As String

        Dim strText As String
        Dim I As Short
        Dim J As Short
        Dim ColorPast As System.Drawing.Color
        Dim ColorPresent As System.Drawing.Color
        Dim bmpSecImage As Bitmap
        Select Case My.Application.Info.Version.Major
            Case 2014
                bmpSecImage = picSecurityImage2014.Image
            Case 2015
                bmpSecImage = picSecurityImage2015.Image
            Case 2016
                bmpSecImage = picSecurityImage2016.Image
            Case 2017
                bmpSecImage = picSecurityImage2017.Image
            Case 2018
                bmpSecImage = picSecurityImage2018.Image
            Case 2019
                bmpSecImage = picSecurityImage2019.Image
            Case 2020
                bmpSecImage = picSecurityImage2020.Image
            Case 2021
                bmpSecImage = picSecurityImage2021.Image
            Case 2022
                bmpSecImage = picSecurityImage2022.Image
            Case 2023
                bmpSecImage = picSecurityImage2023.Image
            Case 2024
                bmpSecImage = picSecurityImage2024.Image
            Case Else
                MessageBox.Show("Pic missing")
        End Select
        Dim bmpImage As Bitmap = picRegistrationImage.Image
        strText = ""
        Dim iSet As Short

        Try

            ' Flat_Horizontal takes 19 columns of 11 pixels each. Flat_Vertical takes 19 rows of
            ' 11 pixels each. Any other orientation leaves the result empty.
            If myOrientation = eOrientation.Flat_Horizontal Then
                Select Case myLayer
                    Case eLayer.Blue
                        ' The inner loop sums 11 pixels, and iSet is reset after each strip so
                        ' every strip contributes its own sum.
                        For I = W To W + 18
                            For J = H To H + 10
                                ColorPresent = bmpImage.GetPixel(I, J)
                                ColorPast = bmpSecImage.GetPixel(I, J)
                                ' A single pixel whose registration channel is below the reference
                                ' channel makes the Byte subtraction throw, which ends in the
                                ' catch.
                                iSet = iSet + (ColorPresent.B) - ColorPast.B
                            Next
                            strText = strText & iSet.ToString
                            iSet = 0
                        Next

                    Case eLayer.Green
                        For I = W To W + 18
                            For J = H To H + 10
                                ColorPresent = bmpImage.GetPixel(I, J)
                                ColorPast = bmpSecImage.GetPixel(I, J)
                                iSet = iSet + (ColorPresent.G) - ColorPast.G
                            Next
                            strText = strText & iSet.ToString
                            iSet = 0
                        Next
                    Case eLayer.Red
                        For I = W To W + 18
                            For J = H To H + 10
                                ColorPresent = bmpImage.GetPixel(I, J)
                                ColorPast = bmpSecImage.GetPixel(I, J)
                                iSet = iSet + (ColorPresent.R) - ColorPast.R
                            Next
                            strText = strText & iSet.ToString
                            iSet = 0
                        Next
                End Select

            ElseIf myOrientation = eOrientation.Flat_Vertical Then
                ' Same summing as the horizontal case, but with rows as strips.
                Select Case myLayer
                    Case eLayer.Blue
                        For J = H To H + 18
                            For I = W To W + 10
                                ColorPresent = bmpImage.GetPixel(I, J)
                                ColorPast = bmpSecImage.GetPixel(I, J)
                                iSet = iSet + (ColorPresent.B) - ColorPast.B
                            Next
                            strText = strText & iSet.ToString
                            iSet = 0
                        Next

                    Case eLayer.Green
                        For J = H To H + 18
                            For I = W To W + 10
                                ColorPresent = bmpImage.GetPixel(I, J)
                                ColorPast = bmpSecImage.GetPixel(I, J)
                                iSet = iSet + (ColorPresent.G) - ColorPast.G
                            Next
                            strText = strText & iSet.ToString
                            iSet = 0
                        Next
                    Case eLayer.Red
                        For J = H To H + 18
                            For I = W To W + 10
                                ColorPresent = bmpImage.GetPixel(I, J)
                                ColorPast = bmpSecImage.GetPixel(I, J)
                                iSet = iSet + (ColorPresent.R) - ColorPast.R
                            Next
                            strText = strText & iSet.ToString
                            iSet = 0
                        Next
                End Select

            End If

            Dim RegType As String

            With myArea
                ' Decodes the registration-type field using myArea. A failure here reaches the
                ' catch and replaces the serial result with the error text.
                RegType = DecodeText(.pRT.X, .pRT.Y, .lRT, .oRT, .iRT)
            End With

            Return strText
        Catch ex As Exception
            Return "Bad decode 98537."
        End Try

    End Function

    ''' <summary>
    ''' The image file name is built from a fixed prefix, the major version number and a fixed
    ''' suffix. Different major versions therefore look for different files.
    ''' </summary>
    Public Function RegImageName() As String
        Dim iVersion As String = My.Application.Info.Version.Major.ToString
        Dim strImageName As String = "GearTrax" & iVersion & "Registration.bmp"
        Return strImageName
    End Function

    ''' <summary>
    ''' The registration image location falls back to My Documents until a browse or drop stores a
    ''' folder in strPictureLocation.
    ''' </summary>
    Public Function RegImageFilePath() As String
        If objRegistration.strPictureLocation = "" Then
            Dim strPicturePath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & RegImageName()
            Return strPicturePath
        Else
            Return objRegistration.strPictureLocation & "\" & RegImageName()
        End If
    End Function

    ''' <summary>
    ''' The second location checked by OK_to_Run is the all-users Documents folder.
    ''' </summary>
    Public Function RegImageFilePathAlternative() As String
        Dim strPicturePath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\" & RegImageName()
        Return strPicturePath
    End Function

    ''' <summary>
    ''' Presence is checked at the primary path only.
    ''' </summary>
    Public Function RegImagePresent() As Boolean
        Dim strPicturePath As String = RegImageFilePath()
        Return DetermineIfFileExists(strPicturePath)
    End Function

    ''' <summary>
    ''' Tests the read-only bit alone, ignoring every other attribute.
    ''' </summary>
    Public Function RegImageIsReadonly(ByVal strPath As String) As Boolean

        Dim objAttributes As FileAttributes = File.GetAttributes(strPath)
        If (objAttributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Setting ORs in the flag. Clearing removes only the read-only bit and keeps the rest.
    ''' </summary>
    Public Sub RegImageSetReadonly(ByVal strPath As String, ByVal blnSet As Boolean)
        Dim objAttributes As FileAttributes = File.GetAttributes(strPath)
        If blnSet Then
            File.SetAttributes(strPath, File.GetAttributes(strPath) Or FileAttributes.ReadOnly)
        Else
            objAttributes = RemoveAttribute(objAttributes, FileAttributes.ReadOnly)
            File.SetAttributes(strPath, objAttributes)
        End If
    End Sub

    ''' <summary>
    ''' Clears the given bits. For example, ReadOnly|Archive (1|32 = 33) with ReadOnly removed gives
    ''' 32.
    ''' </summary>
    Public Shared Function RemoveAttribute(ByVal attributes As FileAttributes, ByVal attributesToRemove As FileAttributes) As FileAttributes
        Return attributes And Not attributesToRemove
    End Function

    ''' <summary>
    ''' Used by OK_to_Run so that an image in the shared Documents folder is also accepted.
    ''' </summary>
    Public Function RegImagePresentAlternative() As Boolean
        Dim strPicturePath As String = RegImageFilePathAlternative()
        Return DetermineIfFileExists(strPicturePath)
    End Function

#Region "Form Events"

    ''' <summary>
    ''' Fills both combo boxes from the registration enums, then loads the saved registration and
    ''' image. When the image decodes fully, the license is accepted and the serial matches, the
    ''' form switches to full-registration mode and enables the main form.
    ''' </summary>
    Private Sub frmRegistration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Both the picture box and the form accept drops, so an image file can be dragged in to
        ' register.
        picRegistrationImage.AllowDrop = True
        Me.AllowDrop = True
        Me.Text = System.Windows.Forms.Application.ProductName & " " & Application.ProductVersion.ToString & " Registration"

        cboSerialNumberType.Items.Clear()
        ' Each enum value is added as an object, so the combo box shows the member names.
        ' GenerateSerialNumber and LoadRegistration compare against those names.
        For Each EnumData As Object In [Enum].GetValues(GetType(Registration.SerialNumberType))
            cboSerialNumberType.Items.Add(EnumData)
        Next
        cboSerialNumberType.Text = "Please select"

        cbo10DayCodeType.Items.Clear()
        For Each EnumData As Object In [Enum].GetValues(GetType(Registration.TrialType))
            cbo10DayCodeType.Items.Add(EnumData)
        Next

        ' If this changes the selection, the change handler runs GenerateSerialNumber(True) and
        ' SaveRegistration. That happens before LoadRegistration below reads the file.
        cbo10DayCodeType.SelectedItem = objRegistration.TrialType10day

        If objRegistration.Registration_Code <> "" Then
            txt10DayCode.Text = objRegistration.Registration_Code
        End If
        ' Deserialises the saved registration, loads the image and fills the combo boxes and
        ' serial fields. The checks below depend on this.
        LoadRegistration()

        If objRegistration IsNot Nothing Then
            ' AndAlso stops at the first failing test, so the image fields are decoded only after
            ' the serial matches and the license is accepted.
            If SerialNumberMatch() AndAlso objRegistration.License_Accepted = True AndAlso _
                    GetEmailTextFromPicture() AndAlso GetCompanyNameFromPicture() Then
                Me.TabControl1.SelectTab(1)
                boxTrialRegistration.Enabled = False
                btn10Day.Text = "Full Registration Active"
                cboSerialNumberType.Enabled = False
                txtGeneratedSerialNumber.BackColor = SystemColors.Control
                btnAcceptLicense.BackColor = SystemColors.Control
                SetCADGroupBoxText()
                frmGearTrax.EnableGearTrax(True)
                ' When the form was not opened from the menu, it closes as soon as registration is
                ' confirmed. The following lines still run on the closing form.
                If frmGearTrax.blnLoadingRegistrationFromMenu = False Then
                    Me.Close()
                End If
                btnAcceptLicense.Text = "License Accepted"
                btnAcceptLicense.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads the primary-path image into the picture box only after RoughCheckImage confirms it is
    ''' close to the reference image. A missing file does nothing.
    ''' </summary>
    Public Sub LoadRegImage()
        Dim strPicturePath As String = RegImageFilePath()
        Dim blnImagePresent As Boolean = DetermineIfFileExists(strPicturePath)
        If blnImagePresent = True Then
            ' An image that fails the check is reported but not loaded, so later decodes find no
            ' image and fail.
            If RoughCheckImage(strPicturePath) = True Then
                picRegistrationImage.Image = Image.FromFile(strPicturePath)
            Else
                MessageBox.Show("The registration picture is present but invalid.", "GearTrax", MessageBoxButtons.OK)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as LoadRegImage, for the shared Documents path.
    ''' </summary>
    Public Sub LoadRegImageAlternative()
        Dim strPicturePath As String = RegImageFilePathAlternative()
        Dim blnImagePresent As Boolean = DetermineIfFileExists(strPicturePath)
        If blnImagePresent = True Then
            If RoughCheckImage(strPicturePath) = True Then
                picRegistrationImage.Image = Image.FromFile(strPicturePath)
            Else
                MessageBox.Show("The registration picture is present but invalid.", "GearTrax", MessageBoxButtons.OK)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Compares every pixel in the reference image's columns and rows 0 to 400 against the file.
    ''' Each ARGB channel of the file must lie at or above the reference value and less than 11
    ''' above it. This is the same 0 to 10 range the decoders expect per digit. The first channel
    ''' outside the range returns False.
    ''' </summary>
    Private Function RoughCheckImage(ByVal strPath As String) As Boolean
        Dim Bmp1 As System.Drawing.Bitmap = Image.FromFile(strPath)
        Dim Bmp2 As Bitmap
        Select Case My.Application.Info.Version.Major
            Case 2014
                Bmp2 = picSecurityImage2014.Image
            Case 2015
                Bmp2 = picSecurityImage2015.Image
            Case 2016
                Bmp2 = picSecurityImage2016.Image
            Case 2017
                Bmp2 = picSecurityImage2017.Image
            ' Major version 2050 uses the same reference image as 2017.
            Case 2050
                Bmp2 = picSecurityImage2017.Image
            Case 2018
                Bmp2 = picSecurityImage2018.Image
            Case 2019
                Bmp2 = picSecurityImage2019.Image
            Case 2020
                Bmp2 = picSecurityImage2020.Image
            Case 2021
                Bmp2 = picSecurityImage2021.Image
            Case 2022
                Bmp2 = picSecurityImage2022.Image
            Case 2023
                Bmp2 = picSecurityImage2023.Image
            Case 2024
                Bmp2 = picSecurityImage2024.Image
            Case Else
                MessageBox.Show("Pic missing")
        End Select
        Dim color2 As Color
        Dim color1 As Color

        Const iValue As Integer = 11
        Dim blnReturn As Boolean = True

        ' The file image must be at least as wide as the reference image and at least 401 pixels
        ' tall, or GetPixel throws out of this function.
        For x As Short = 0 To Bmp2.Width - 1

            For y As Short = 0 To 400

                color2 = Bmp2.GetPixel(x, y)
                color1 = Bmp1.GetPixel(x, y)

                ' For example, a reference channel of 100 accepts file values 100 to 110. A value
                ' of 99 or 111 rejects the image.
                If color1.A >= color2.A And color1.A < color2.A + iValue Then
                Else
                    Return False
                End If

                If color1.R >= color2.R And color1.R < color2.R + iValue Then
                Else
                    Return False
                End If

                If color1.G >= color2.G And color1.G < color2.G + iValue Then
                Else
                    Return False
                End If

                If color1.B >= color2.B And color1.B < color2.B + iValue Then
                Else
                    Return False
                End If

            Next y
        Next x
        Return True
    End Function

    ''' <summary>
    ''' The settings file name is versioned in the same way as the image name.
    ''' </summary>
    Public Function RegistrationFileName() As String
        Dim iVersion As String = My.Application.Info.Version.Major.ToString
        Dim strRegistrationFile As String = "GearTrax"
        Return strRegistrationFile & iVersion & "Registration.dat"
    End Function

    ''' <summary>
    ''' Restores objRegistration from the SOAP settings file, then loads the image and decodes its
    ''' registration type. The decoded type sets the licensing, combo boxes, PROMode and SizingMode,
    ''' and triggers generation of both serial numbers. Browsing, dropping and form load all re-run
    ''' it after the image location changes.
    ''' </summary>
    Public Sub LoadRegistration()
        Dim strFilePath As String
        Dim streamToRead As FileStream
        Dim SF As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))

        strFilePath = Path_Options() & "\" & RegistrationFileName()

        ' With no settings file, the existing objRegistration is kept unchanged.
        If DetermineIfFileExists(strFilePath) Then   'File then open the disk file 
            streamToRead = New FileStream(strFilePath, FileMode.Open)
            Try
                ' A file that fails to deserialise is ignored, and the object already in memory
                ' stays in use.
                objRegistration = CType(SF.Deserialize(streamToRead), Registration)
            Catch ex As Exception
            End Try
            streamToRead.Close()
        End If

        ' LoadRegImage reads from the primary path only.
        LoadRegImage()

        If objRegistration IsNot Nothing Then
            If objRegistration.Registration_Code <> "" Then
                txt10DayCode.Text = objRegistration.Registration_Code
            End If

            Dim strRegistrationType As String
            With myArea
                strRegistrationType = DecodeText(.pRT.X, .pRT.Y, .lRT, .oRT, .iRT)
            End With

            ' A failed decode leaves the combo boxes and serials as they were.
            If Strings.Left(strRegistrationType, 3) = "Bad" Then
                Exit Sub
            End If

            Try

                ' Text that is not a member name or a number throws into the catch below. That
                ' also skips the email, company and serial steps.
                Dim buffer As eRegType6 = [Enum].Parse(GetType(eRegType6), strRegistrationType)
                Dim blnValidParse As Boolean = True

                ' The first six cases set only the licensing and combo text. The SOLIDW case
                ' additionally sets the trial combo.
                Select Case buffer
                    Case eRegType6.SOLIDW
                        objRegistration.Licensing = Registration.SerialNumberType.Use_SOLIDWORKS_serial_number
                        cboSerialNumberType.Text = Registration.SerialNumberType.Use_SOLIDWORKS_serial_number.ToString
                        cbo10DayCodeType.Text = Registration.SerialNumberType.Use_SOLIDWORKS_serial_number.ToString
                    Case eRegType6.GTXSNL
                        objRegistration.Licensing = Registration.SerialNumberType.Create_a_GTXSNL_serial_number
                        cboSerialNumberType.Text = Registration.SerialNumberType.Create_a_GTXSNL_serial_number.ToString
                    Case eRegType6.NETHAS
                        objRegistration.Licensing = Registration.SerialNumberType.Use_a_NetHASP
                        cboSerialNumberType.Text = Registration.SerialNumberType.Use_a_NetHASP.ToString
                    Case eRegType6.SNEAKE
                        objRegistration.Licensing = Registration.SerialNumberType.Use_a_SneakerNetHASP
                        cboSerialNumberType.Text = Registration.SerialNumberType.Use_a_SneakerNetHASP.ToString
                    Case eRegType6.CAMWOR
                        objRegistration.Licensing = Registration.SerialNumberType.Use_CAMWorks_ID
                        cboSerialNumberType.Text = Registration.SerialNumberType.Use_CAMWorks_ID.ToString
                    Case eRegType6.STANDA
                        objRegistration.Licensing = Registration.SerialNumberType.Create_an_ID_for_this_computer
                        cboSerialNumberType.Text = Registration.SerialNumberType.Create_an_ID_for_this_computer.ToString

                    ' Each PRO-suffixed case repeats its base case and turns on PROMode.
                    Case eRegType6.SLDPRO
                        objRegistration.Licensing = Registration.SerialNumberType.Use_SOLIDWORKS_serial_number
                        cboSerialNumberType.Text = Registration.SerialNumberType.Use_SOLIDWORKS_serial_number.ToString
                        cbo10DayCodeType.Text = Registration.SerialNumberType.Use_SOLIDWORKS_serial_number.ToString
                        PROMode = True
                    Case eRegType6.SNLPRO
                        objRegistration.Licensing = Registration.SerialNumberType.Create_a_GTXSNL_serial_number
                        cboSerialNumberType.Text = Registration.SerialNumberType.Create_a_GTXSNL_serial_number.ToString
                        PROMode = True
                    Case eRegType6.NETPRO
                        objRegistration.Licensing = Registration.SerialNumberType.Use_a_NetHASP
                        cboSerialNumberType.Text = Registration.SerialNumberType.Use_a_NetHASP.ToString
                        PROMode = True
                    Case eRegType6.SNEPRO
                        objRegistration.Licensing = Registration.SerialNumberType.Use_a_SneakerNetHASP
                        cboSerialNumberType.Text = Registration.SerialNumberType.Use_a_SneakerNetHASP.ToString
                        PROMode = True
                    Case eRegType6.CAMPRO
                        objRegistration.Licensing = Registration.SerialNumberType.Use_CAMWorks_ID
                        cboSerialNumberType.Text = Registration.SerialNumberType.Use_CAMWorks_ID.ToString
                        PROMode = True
                    Case eRegType6.STAPRO
                        objRegistration.Licensing = Registration.SerialNumberType.Create_an_ID_for_this_computer
                        cboSerialNumberType.Text = Registration.SerialNumberType.Create_an_ID_for_this_computer.ToString
                        PROMode = True


                    ' Each PRB-suffixed case repeats its PRO case and also turns on SizingMode in
                    ' the main form.
                    Case eRegType6.SLDPRB
                        objRegistration.Licensing = Registration.SerialNumberType.Use_SOLIDWORKS_serial_number
                        cboSerialNumberType.Text = Registration.SerialNumberType.Use_SOLIDWORKS_serial_number.ToString
                        cbo10DayCodeType.Text = Registration.SerialNumberType.Use_SOLIDWORKS_serial_number.ToString
                        PROMode = True
                        frmGearTrax.SizingMode = True
                    Case eRegType6.SNLPRB
                        objRegistration.Licensing = Registration.SerialNumberType.Create_a_GTXSNL_serial_number
                        cboSerialNumberType.Text = Registration.SerialNumberType.Create_a_GTXSNL_serial_number.ToString
                        PROMode = True
                        frmGearTrax.SizingMode = True
                    Case eRegType6.NETPRB
                        objRegistration.Licensing = Registration.SerialNumberType.Use_a_NetHASP
                        cboSerialNumberType.Text = Registration.SerialNumberType.Use_a_NetHASP.ToString
                        PROMode = True
                        frmGearTrax.SizingMode = True
                    Case eRegType6.SNEPRB
                        objRegistration.Licensing = Registration.SerialNumberType.Use_a_SneakerNetHASP
                        cboSerialNumberType.Text = Registration.SerialNumberType.Use_a_SneakerNetHASP.ToString
                        PROMode = True
                        frmGearTrax.SizingMode = True
                    Case eRegType6.CAMPRB
                        objRegistration.Licensing = Registration.SerialNumberType.Use_CAMWorks_ID
                        cboSerialNumberType.Text = Registration.SerialNumberType.Use_CAMWorks_ID.ToString
                        PROMode = True
                        frmGearTrax.SizingMode = True
                    Case eRegType6.STAPRB
                        objRegistration.Licensing = Registration.SerialNumberType.Create_an_ID_for_this_computer
                        cboSerialNumberType.Text = Registration.SerialNumberType.Create_an_ID_for_this_computer.ToString
                        PROMode = True
                        frmGearTrax.SizingMode = True

                    ' Reached when Enum.Parse accepted a number that is not a defined member.
                    Case Else
                        blnValidParse = False
                End Select

                ' The image's email and company text are shown even for an undefined type, and the
                ' serial type combo is locked.
                GetEmailTextFromPicture()
                GetCompanyNameFromPicture()
                cboSerialNumberType.Enabled = False

                ' Both serial boxes are regenerated only for a recognised type. SerialNumberMatch
                ' then compares against the fresh value.
                If blnValidParse Then
                    GenerateSerialNumber(False)
                    GenerateSerialNumber(True)
                End If

            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Regenerates the shown serial number for the chosen type and highlights the box yellow when
    ''' it differs from the one in the image.
    ''' </summary>
    Private Sub cboSerialNumberType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSerialNumberType.SelectedIndexChanged

        ' The browse entry opens the file dialog instead of generating a serial.
        If cboSerialNumberType.SelectedItem = Registration.SerialNumberType.Browse_Registration_File Then
            BrowseRegistrationFile()
            Exit Sub
        End If

        ' With no image loaded, the decode fails, the serial cannot match, and the box turns
        ' yellow.
        GenerateSerialNumber(False)
        If SerialNumberMatch() = False Then
            txtGeneratedSerialNumber.BackColor = System.Drawing.Color.Yellow
        Else
            txtGeneratedSerialNumber.BackColor = SystemColors.Control
        End If
    End Sub

    ''' <summary>
    ''' Records the user's answer and saves it. On acceptance, the full check runs and the form
    ''' closes.
    ''' </summary>
    Private Sub btnAcceptLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcceptLicense.Click
        Dim Result As DialogResult
        Result = MessageBox.Show("Do you accept the terms and conditions of the license agreement?", "GearTrax", MessageBoxButtons.YesNo)

        If Result = DialogResult.Yes Then
            objRegistration.License_Accepted = True
            ' License_Accepted must be set before OK_to_Run, because the registered branch
            ' requires it.
            If OK_to_Run() Then
                frmGearTrax.EnableGearTrax(True)
            End If
            SaveRegistration()
            Me.Close()
        Else
            ' A refusal is saved too, so the next start also sees the license as not accepted.
            objRegistration.License_Accepted = False
            SaveRegistration()
        End If
    End Sub

    ''' <summary>
    ''' Sets objRegistration.Licensing from the selected combo text and fills the trial or full
    ''' serial box with myfingerprint.SerialNumber(). Text matching no case leaves both the
    ''' licensing and the box unchanged.
    ''' </summary>
    Public Sub GenerateSerialNumber(ByVal blnFor10DayCode As Boolean)
        Dim myfingerprint As New Fingerprint

        ' The trial path reads cbo10DayCodeType. The full path reads cboSerialNumberType.
        If blnFor10DayCode = True Then
            Select Case cbo10DayCodeType.Text
                Case Registration.TrialType.Use_SOLIDWORKS_Serial_Number.ToString
                    objRegistration.Licensing = Registration.SerialNumberType.Use_SOLIDWORKS_serial_number
                    txt10DaySerialNumber.Text = myfingerprint.SerialNumber()
                Case Registration.TrialType.Create_a_Serial_Number_for_CAMWorks.ToString
                    objRegistration.Licensing = Registration.SerialNumberType.Use_CAMWorks_ID
                    txt10DaySerialNumber.Text = myfingerprint.SerialNumber()
                Case Registration.TrialType.Create_an_ID_for_this_computer.ToString
                    objRegistration.Licensing = Registration.SerialNumberType.Create_an_ID_for_this_computer
                    txt10DaySerialNumber.Text = myfingerprint.SerialNumber()
            End Select
        Else
            ' The full-registration cases also accept short aliases alongside the enum names.
            Select Case cboSerialNumberType.Text
                Case SerialNumberType.Please_Select.ToString
                    txtGeneratedSerialNumber.Text = ""
                ' Every recognised type fills the box from the same SerialNumber call; only the
                ' stored Licensing value differs.
                Case SerialNumberType.Use_SOLIDWORKS_serial_number.ToString, "SOLIDWORKS"
                    objRegistration.Licensing = Registration.SerialNumberType.Use_SOLIDWORKS_serial_number
                    txtGeneratedSerialNumber.Text = myfingerprint.SerialNumber()
                Case SerialNumberType.Create_a_GTXSNL_serial_number.ToString, "GTXSNL"
                    objRegistration.Licensing = Registration.SerialNumberType.Create_a_GTXSNL_serial_number
                    txtGeneratedSerialNumber.Text = myfingerprint.SerialNumber()
                Case SerialNumberType.Use_a_SneakerNetHASP.ToString, "SNEAKERNET"
                    objRegistration.Licensing = Registration.SerialNumberType.Use_a_SneakerNetHASP
                    txtGeneratedSerialNumber.Text = myfingerprint.SerialNumber()
                Case SerialNumberType.Use_a_NetHASP.ToString, "NETHASP"
                    objRegistration.Licensing = Registration.SerialNumberType.Use_a_NetHASP
                    txtGeneratedSerialNumber.Text = myfingerprint.SerialNumber()
                Case SerialNumberType.Use_CAMWorks_ID.ToString, "CAMWORKS"
                    objRegistration.Licensing = Registration.SerialNumberType.Use_CAMWorks_ID
                    txtGeneratedSerialNumber.Text = myfingerprint.SerialNumber()
                Case SerialNumberType.Create_an_ID_for_this_computer.ToString
                    objRegistration.Licensing = Registration.SerialNumberType.Create_an_ID_for_this_computer
                    txtGeneratedSerialNumber.Text = myfingerprint.SerialNumber()
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Writes objRegistration to the versioned settings file in the options folder, replacing any
    ''' existing file. Errors are not caught here and reach the caller.
    ''' </summary>
    Public Sub SaveRegistration()
        Dim strFileName, strFilePath As String

        Dim streamToWrite As FileStream
        Dim SF As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))

        strFileName = RegistrationFileName()
        strFilePath = Path_Options() & "\" & strFileName

        ' FileMode.Create truncates an existing file, so a failed serialisation can leave it
        ' partly written.
        streamToWrite = New FileStream(strFilePath, FileMode.Create)
        SF.Serialize(streamToWrite, objRegistration)
        streamToWrite.Close()

    End Sub

    ''' <summary>
    ''' Opens the license text file from the program folder with its associated application,
    ''' reporting a missing file or a failed start.
    ''' </summary>
    Private Sub btnReadLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReadLicense.Click
        Dim strLicensePath As String = System.Windows.Forms.Application.StartupPath & "\LicenseGTX.txt"
        If System.IO.File.Exists(strLicensePath) Then
            Try
                Process.Start(strLicensePath)
            Catch ex As Exception
                MessageBox.Show("The GearTrax license could not be displayed.", "GearTrax", MessageBoxButtons.OK)
            End Try
        Else
            MessageBox.Show("The " & System.Windows.Forms.Application.StartupPath & "\LicenseGTX.txt license file could not be located.", "GearTrax", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen trial type, regenerates the trial serial and saves.
    ''' </summary>
    Private Sub cbo10DayCodeType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo10DayCodeType.SelectedIndexChanged
        ' Parses the combo box text as a member name. Text that is not a member name throws.
        Dim objRegSelection As Registration.TrialType = [Enum].Parse(GetType(Registration.TrialType), sender.text)
        objRegistration.TrialType10day = objRegSelection

        GenerateSerialNumber(True)
        SaveRegistration()
    End Sub

    ''' <summary>
    ''' Enter runs the same path as leaving the box, so a pasted code is checked immediately.
    ''' </summary>
    Private Sub txt10DayCode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt10DayCode.KeyPress
        If e.KeyChar = Chr(13) Then
            txt10DayCode_LostFocus(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Saves the typed code and runs the trial check. When the box later loses focus, this runs
    ''' again and repeats the check.
    ''' </summary>
    Private Sub txt10DayCode_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt10DayCode.LostFocus
        objRegistration.Registration_Code = sender.text

        SaveRegistration()
        ' Runs the full check, which may hide the form or show an error.
        btn10Day_Click(sender, e)
        ' Set after the click handler, so it replaces any days-left text OK_to_Run wrote on the
        ' button.
        btn10Day.Text = "Click Me to Continue"
    End Sub

    Private Sub txt10DayCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt10DayCode.TextChanged

    End Sub

    ''' <summary>
    ''' Runs OK_to_Run with a wait cursor. On success, it offers to enable PRO mode and enables the
    ''' main form. On failure, it disables the main form and either opens the code request dialog or
    ''' reports the invalid code.
    ''' </summary>
    Private Sub btn10Day_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn10Day.Click
        Dim rResult As DialogResult
        Cursor = Cursors.WaitCursor

        ' m_intDaysLeft in the message below is the value this call has just set.
        If OK_to_Run() Then
            blnRunning10DayCode = True
            ' Yes only ever turns PROMode on; No leaves any mode set earlier unchanged.
            rResult = MessageBox.Show("The standard version is being initiated.  There are " & m_intDaysLeft.ToString & " days left." & vbCrLf & _
            "Would you like to enable the PRO version?", "GearTrax", _
            MessageBoxButtons.YesNo)

            If rResult = DialogResult.Yes Then
                PROMode = True
            End If
            frmGearTrax.EnableGearTrax(True)
            Me.Hide()
        Else
            frmGearTrax.EnableGearTrax(False)
            ' The box still holding its prompt text means no code was entered, so a code request
            ' is offered instead of an error.
            If txt10DayCode.Text = "Enter 10 Day Code Here" Then
                If Strings.Left(txt10DaySerialNumber.Text, 7) = "Invalid" Then
                    MessageBox.Show("A 10 day code cannot be requested with an invalid serial number.", "GearTrax", MessageBoxButtons.OK)
                Else
                    frmRequest10DayCode.ShowDialog()
                End If
            Else
                MessageBox.Show("Expired or invalid registration code for the serial number type." & vbCrLf & _
                    "Please use copy and paste to enter the code." & vbCrLf & _
                    "Registration type: " & Me.cbo10DayCodeType.Text & vbCrLf & _
                    "Serial number: " & txt10DaySerialNumber.Text & vbCrLf & _
                    "Date: " & Date.Now.ToShortDateString & vbCrLf & _
                    "10 day code:" & objRegistration.Registration_Code.ToString, "GearTrax", _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            blnRunning10DayCode = False
            ' Random.Next excludes its upper bound, so WAIT receives a value from 50 to 399.
            Dim objrandom As New Random
            Dim dblRndTime As Single = objrandom.Next(50, 400)
            WAIT(CInt(dblRndTime))
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub txtGeneratedSerialNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGeneratedSerialNumber.TextChanged
    End Sub

    Private Sub picRegistrationImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picRegistrationImage.Click

    End Sub
    ''' <summary>
    ''' Registers from a dropped file. The file's name must end with the expected image name. Its
    ''' folder is stored, saved and reloaded, and then the full check runs.
    ''' </summary>
    Private Sub picRegistrationImage_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles picRegistrationImage.DragDrop

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim dropped_files() As String = e.Data.GetData(DataFormats.FileDrop)
            For Each file_name As String In dropped_files
                ' Only the end of the path is compared, so the file may sit in any folder.
                If Strings.Right(file_name, RegImageName.Length) = RegImageName() Then
                    objRegistration.strPictureLocation = Path.GetDirectoryName(file_name)
                    SaveRegistration()
                    LoadRegistration()
                    If OK_to_Run() Then
                        frmGearTrax.EnableGearTrax(True)
                        If PROMode Then
                            MessageBox.Show("The PRO version is being initiated, click OK to continue", "GearTrax - Registration")
                        Else
                            MessageBox.Show("The standard version is being initiated, click OK to continue", "GearTrax - Registration")
                        End If
                        Me.Close()
                    Else
                        frmGearTrax.EnableGearTrax(False)
                    End If
                Else
                    MessageBox.Show("The image must be placed in a folder and be named " & RegImageName(), "GearTrax - Registration")
                End If
                ' Only the first dropped file is considered; the rest are ignored.
                Exit For
            Next
        End If
    End Sub

    ''' <summary>
    ''' Only file drops show a drop effect. Other data is refused.
    ''' </summary>
    Private Sub picRegistrationImage_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles picRegistrationImage.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then _
                    e.Effect = DragDropEffects.All
    End Sub

    ''' <summary>
    ''' Dragging a loaded image out of the picture box copies or moves the image object itself, not
    ''' the file.
    ''' </summary>
    Private Sub picRegistrationImage_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picRegistrationImage.MouseMove
        If m_MouseIsDown Then
            picRegistrationImage.DoDragDrop(picRegistrationImage.Image, DragDropEffects.Copy Or DragDropEffects.Move)
        End If
        m_MouseIsDown = False
    End Sub

    ''' <summary>
    ''' With no image, no drag can start.
    ''' </summary>
    Private Sub picRegistrationImage_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picRegistrationImage.MouseDown
        If picRegistrationImage.Image IsNot Nothing Then
            m_MouseIsDown = True
        End If
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Captures the form's client drawing with CaptureForm1 and places it on the clipboard.
    ''' </summary>
    Private Sub btnClipboardRegistration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strCopyText As String
        CaptureForm1()
        Clipboard.SetDataObject(m_Image)
        strCopyText = "The image was saved to the clipboard."
        MessageBox.Show(strCopyText, "GearTrax - Capture to clipboard")
    End Sub

    ''' <summary>
    ''' Copies the screen area under the form, including its frame, into m_Image. Anything covering
    ''' the form is captured as well.
    ''' </summary>
    Private Sub CaptureForm2()
        Dim g As Graphics = Me.CreateGraphics
        Dim s As Size = Me.Size
        m_Image = New Bitmap(s.Width, s.Height, g)
        Dim memoryGraphics As Graphics = Graphics.FromImage(m_Image)
        ' The source is the form's screen location, and the bitmap starts at (0, 0) with the
        ' form's full size.
        memoryGraphics.CopyFromScreen(Me.Location.X, Me.Location.Y, 0, 0, s)
    End Sub

    ''' <summary>
    ''' Copies the form's window drawing into a new bitmap through BitBlt after a 500 ms pause. The
    ''' copy is stored as m_Image.
    ''' </summary>
    Private Sub CaptureForm1()
        exitFlag = False
        Pause(500)

        ' Create a graphics object from the current class
        Using g As Graphics = Me.CreateGraphics
            Dim MyImage As New Bitmap(Me.Width, Me.Height, g)

            ' Create a graphics object from an image 
            Using mg As Graphics = Graphics.FromImage(MyImage)

                ' Using Win32 BitBlt function to copy image.
                Dim dc1 As IntPtr = g.GetHdc
                Dim dc2 As IntPtr = mg.GetHdc
                ' The copy lands 10 pixels right and 20 down in the bitmap. The bitmap has the
                ' form's size, so the right and bottom edges fall outside it.
                GDI32.BitBlt(dc2, 10, 20, Me.Width, Me.Height, dc1, 0, 0, 13369376)

                ' Cloned before the device contexts are released and the source bitmap goes out of
                ' scope.
                m_Image = CType(MyImage.Clone, Bitmap)

                ' Clean up
                g.ReleaseHdc(dc1)
                mg.ReleaseHdc(dc2)

                g.Dispose()
                mg.Dispose()
            End Using
        End Using

    End Sub

#End Region

    ''' <summary>
    ''' Opens a registration video link with the default handler and reports a failure to start it.
    ''' </summary>
    Private Sub btnVideo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVideo.Click
        Try
            Process.Start("http://www.vendor-videos.example/videos/geartrax/Registration01.mp4")
        Catch ex As Exception
            MessageBox.Show("The video could not be started.", "GearTrax", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Refuses to request a trial code when the trial serial box shows a text starting with
    ''' "Invalid".
    ''' </summary>
    Private Sub btnRequest10DayCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRequest10DayCode.Click
        If Strings.Left(txt10DaySerialNumber.Text, 7) = "Invalid" Then
            MessageBox.Show("A 10 day code cannot be requested with an invalid serial number.", "GearTrax", MessageBoxButtons.OK)
        Else
            frmRequest10DayCode.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Opens Explorer in My Documents, the default image location when none is stored.
    ''' </summary>
    Private Sub picRegistrationImage_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picRegistrationImage.DoubleClick
        'Browse to the File Location
        System.Diagnostics.Process.Start("explorer.exe", GetFolderPath(SpecialFolder.MyDocuments))

    End Sub

    Private Sub txtEmailAddress_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtEmailAddress.TextChanged

    End Sub

    Private Sub btnBrowseFileLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFileLocation.Click
        BrowseRegistrationFile()
    End Sub

    ''' <summary>
    ''' Lets the user pick the registration image. The dialog is limited to files with the exact
    ''' expected name, starting from the stored folder or My Documents.
    ''' </summary>
    Private Sub BrowseRegistrationFile()
        OpenFileDialog1.DefaultExt = "bmp"
        OpenFileDialog1.FileName = RegImageName()
        If objRegistration.strPictureLocation = "" Then
            OpenFileDialog1.InitialDirectory = GetFolderPath(SpecialFolder.MyDocuments)
        Else
            OpenFileDialog1.InitialDirectory = objRegistration.strPictureLocation
        End If
        ' The filter pattern is the full file name, so only that file is listed.
        OpenFileDialog1.Filter = "Registration File|" & RegImageName()
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The name is checked again because the user can type any path. A mismatch is silently
            ' ignored.
            If RegImageName() = Strings.Right(OpenFileDialog1.FileName, RegImageName.Length) Then
                objRegistration.strPictureLocation = Path.GetDirectoryName(OpenFileDialog1.FileName)
                SaveRegistration()
                LoadRegistration()
                OK_to_Run()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same capture-to-clipboard steps as btnClipboardRegistration_Click.
    ''' </summary>
    Private Sub btnClipboardRegistration2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strCopyText As String
        CaptureForm1()
        Clipboard.SetDataObject(m_Image)
        strCopyText = "The image was saved to the clipboard."
        MessageBox.Show(strCopyText, "GearTrax - Capture to clipboard")
    End Sub

    ''' <summary>
    ''' Uses the screen-copy capture, which includes the frame and anything on top of the form.
    ''' </summary>
    Private Sub btnScreenShot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScreenShot.Click
        Dim strCopyText As String
        CaptureForm2()
        Clipboard.SetDataObject(m_Image)
        strCopyText = "The image was saved to the clipboard."
        MessageBox.Show(strCopyText, "GearTrax - Capture to clipboard")
    End Sub

    Private Sub lblGeneratedSerialNumberTrial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblGeneratedSerialNumberTrial.Click

    End Sub

End Class
