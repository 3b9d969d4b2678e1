' Stand-in for the Windows Script Host shell object (CreateObject("WScript.Shell")), of which GearTrax
' calls only RegRead. It reads the named value from the registry Microsoft.Win32.Registry opens (under
' Mono, Mono's own registry) and, as the real one does, raises an error when the value is absent.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Namespace IWshRuntimeLibrary

    <ProgId("WScript.Shell"), ComVisible(True)>
    Public Class WshShell

        ''' <summary>A value by its full name, "HKLM\key\value" (or HKEY_LOCAL_MACHINE, HKCU, HKEY_CURRENT_USER).</summary>
        Public Function RegRead(Name As String) As Object
            Dim i As Integer = Name.IndexOf("\"c), j As Integer = Name.LastIndexOf("\"c)
            Dim objRoot As RegistryKey = Nothing
            Select Case UCase(Left(Name, Math.Max(i, 0)))
                Case "HKLM", "HKEY_LOCAL_MACHINE" : objRoot = Registry.LocalMachine
                Case "HKCU", "HKEY_CURRENT_USER" : objRoot = Registry.CurrentUser
            End Select
            Dim objValue As Object = Nothing
            If objRoot IsNot Nothing AndAlso j > i Then
                Using objKey As RegistryKey = objRoot.OpenSubKey(Name.Substring(i + 1, j - i - 1))
                    If objKey IsNot Nothing Then objValue = objKey.GetValue(Name.Substring(j + 1))
                End Using
            End If
            If objValue Is Nothing Then Throw New COMException("Unable to open registry key """ & Name & """ for reading.", &H80070002)
            Return objValue
        End Function

    End Class

End Namespace
