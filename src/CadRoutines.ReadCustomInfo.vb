' Reads named custom properties from a CAD part through late-bound CustomInfo calls and turns the
' text into a string, integer, boolean or a number parsed by the Default1 Extract routines. Each
' reader takes a blnFromFile flag; when it is set, the part is not read and the result is zero
' ("0" for the string reader) or False. GetOpenCADDoc stores the application from GetCAD in the
' shared objCAD, makes it visible and returns its active document.
Partial Module CadRoutines

    Public Sub DrawSpurToothLegacySW(ByVal Part As SldWorks.PartDoc)

    End Sub    ' DrawSpurToothLegacySW

    Public Function RetStrCustomInfo(ByVal blnFromFile As Boolean, ByVal InfoName As String, ByVal objCadPart As Object) As String

        If blnFromFile Then
            Return CStr(0)
        Else
            Try
                ' Any exception from the late-bound call, such as one from a Nothing part, yields
                ' an empty string.
                Return objCadPart.CustomInfo(InfoName)
            Catch ex As Exception
                Return ""
            End Try
        End If
    End Function    ' RetStrCustomInfo

    Public Function RetIntCustomInfo(ByVal blnFromFile As Boolean, ByVal InfoName As String, ByVal objCadPart As Object) As Integer
        Dim sngInfo As String

        If blnFromFile Then
            Return 0
        Else
            Try
                sngInfo = objCadPart.CustomInfo(InfoName)
                ' Val reads only the leading number, so "12 mm" gives 12 and "abc" gives 0; the
                ' Double is then rounded to Integer, so "2.5" gives 2.
                Return Val(sngInfo)
            Catch ex As Exception
                Return 0
            End Try
        End If
    End Function    ' RetIntCustomInfo

    Public Function GetLinearValueCustomInfo(ByVal blnFromFile As Boolean, ByVal InfoName As String, ByVal objCadPart As Object) As Double
        Dim sngTemp As Double
        Dim strTemp As String
        Dim blnError As Boolean

        If blnFromFile Then
        Else
            ' With no Try here, a failing CustomInfo call reaches the caller.
            strTemp = objCadPart.CustomInfo(InfoName)
            ' The last two characters of the text go in as the unit, so "25.4mm" passes "mm".
            Default1.ExtractLinearValue(strTemp, sngTemp, 4, Right(strTemp, 2), blnError)
            GetLinearValueCustomInfo = sngTemp
        End If


    End Function    ' GetLinearValueCustomInfo

    Public Function GetDegreeValueCustomInfo(ByVal blnFromFile As Boolean, ByVal InfoName As String, ByVal objCadPart As Object) As Double
        Dim sngTemp As Double
        Dim strTemp As String
        Dim blnError As Boolean

        If blnFromFile Then
        Else
            strTemp = objCadPart.CustomInfo(InfoName)
            Default1.ExtractDegreeValue(strTemp, sngTemp, 4, blnError)
            Return sngTemp
        End If
        Return 0

    End Function    ' GetDegreeValueCustomInfo

    Public Function GetYesNoCustomInfo(ByVal blnFromFile As Boolean, ByVal InfoName As String, ByVal objCadPart As Object) As Boolean
        Dim var As Object

        If blnFromFile Then
        Else
            var = objCadPart.CustomInfo(InfoName)
            ' Only the exact text "Yes" gives True; "No" and any other text give False.
            If var = "Yes" Then
                Return True
            ElseIf var = "No" Then
                Return False
            End If
        End If
        Return False
    End Function    ' GetYesNoCustomInfo

    Public Function GetSimpleValueCustomInfo(ByVal blnFromFile As Boolean, ByVal InfoName As String, ByVal objCadPart As Object) As Double
        Dim sngTemp As Double
        Dim strTemp As String
        Dim blnError As Boolean

        If blnFromFile Then
        Else
            strTemp = objCadPart.CustomInfo(InfoName)
            Default1.ExtractSimpleValue(strTemp, sngTemp, 4, blnError)
            Return sngTemp
        End If
        Return 0

    End Function    ' GetSimpleValueCustomInfo

    Public Function GetOpenCADDoc() As Object
        Dim iCADDoc As Object

        ' CType throws if GetCAD returns anything other than a SldWorks application.
        objCAD = CType(GetCAD(), SldWorks.SldWorks)
        objCAD.Visible = True
        iCADDoc = objCAD.ActiveDoc

        GetOpenCADDoc = iCADDoc
    End Function    ' GetOpenCADDoc

End Module    ' CadRoutines
