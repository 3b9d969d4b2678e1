''' <summary>
''' Loads a saved GearTrax text file and, when its third line marks a spur/helical product, passes
''' the lines to the legacy converter, recolors the two spur gears and refreshes the form's tabs and
''' controls. The shared flag blnOpeningFile stays True for the whole load and is cleared on every
''' exit path. On success the view is zoomed to fit before the function returns True.
''' </summary>
Module DefaultGTX

    ''' <summary>
    ''' Members carry explicit values listed out of order, so code must compare against the numeric
    ''' value, not the position; 0 means nothing has been chosen.
    ''' </summary>
    Public Enum SerialNumberType
        Please_Select = 0
        Use_SOLIDWORKS_serial_number = 1
        Create_a_GTXSNL_serial_number = 2
        Create_an_ID_for_this_computer = 5
        Use_a_NetHASP = 3
        Use_a_SneakerNetHASP = 4
        Use_CAMWorks_ID = 6
    End Enum
#Region "Functions.........."

    Public Function OpenGearTraxFile(ByVal myFileName As String) As Boolean
        blnOpeningFile = True
        Dim objFileReader As System.IO.StreamReader = Nothing
        Dim intLastSlash As Integer, strFileName As String
        Dim strArray() As String

        intLastSlash = InStrRev(myFileName, "\")
        ' Keeps the name between the last backslash and a four-character extension: for
        ' C:\a\gear.gtx the slash is at 5 and the length is 13, giving Mid start 6 and length 4,
        ' so the result is gear.
        strFileName = Mid(myFileName, intLastSlash + 1, myFileName.Length - intLastSlash - 4)

        Try
            objFileReader = My.Computer.FileSystem.OpenTextFileReader(myFileName)
        Catch ex As Exception
            If objFileReader IsNot Nothing Then objFileReader.Close()
            blnOpeningFile = False
            Return False
        End Try

        ReDim strArray(0)
        ' Each line fills the last slot and the array then grows by one, so the final element is
        ' left Nothing; reading stops at end of file, where Peek returns -1.
        While objFileReader.Peek > 1
            strArray(strArray.Length - 1) = objFileReader.ReadLine
            ReDim Preserve strArray(strArray.Length)
        End While
        objFileReader.Close()
        ' Files whose third line lacks ProductType skip conversion entirely but still get zoomed
        ' and return True.
        If strArray.Length > 2 AndAlso InStr(strArray(2), "ProductType") > 0 Then
            If InStr(strArray(2), "Spur/Helical") Then
                ConvertGearTraxFile.OpenLegacyGearTraxSpur(strArray, strFileName)

                If Not objSpurGear1 Is Nothing Then
                    objSpurGear1.Part_Color = Color.DarkRed
                End If
                If Not objSpurGear2 Is Nothing Then
                    objSpurGear2.Part_Color = Color.DarkBlue
                End If
                tabGearTraxSelectedIndex = 0
                blnOpeningFile = False
                frmGearTrax.colGearsRedo()
                UpdateTABs()
                Form1.ReassignComponentsToControlsKC()
                Form1.ResetValuesAll()
                UpdateTABs()
            Else
                MessageBox.Show("Only spur gear files can be converted.", "GearTrax", MessageBoxButtons.OK)
                blnOpeningFile = False
                Return False
            End If
        End If

        frmGearTrax.subZoomToFit()
        frmGearTrax.picScreen.Refresh()
        blnOpeningFile = False
        Return True
    End Function

#End Region

End Module
