Imports System.Reflection
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' PRO "Advanced Edit" window (edit existing gear tooth curve points and curve arcs). Spur uses its
''' DuplicateSpur to build a test master gear from a copy of a gear.
''' </summary>
Public Class frmCadEditModels
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Text = "GearTrax - Advanced Edit"
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(340, 110)
        Dim btnClose As New Button With {.Text = "Close", .DialogResult = DialogResult.Cancel, .Location = New Point(250, 72)}
        Controls.Add(New Label With {.Location = New Point(12, 12), .Size = New Size(316, 50),
            .Text = "Open the CAD part whose tooth curve points and arcs are to be edited, then use PRO > Edit CAD Models."})
        Controls.Add(btnClose)
        CancelButton = btnClose
    End Sub

    ''' <summary>
    ''' Copies every saved value of objFrom into objTo. The copy goes through serialization, so
    ''' objTo shares no arrays or objects with objFrom; values marked NonSerialized are left as they
    ''' are.
    ''' </summary>
    Public Sub DuplicateSpur(ByVal objFrom As Spur, ByVal objTo As Spur)
        Dim objCopy As Object
        Using ms As New IO.MemoryStream
            Dim bf As New BinaryFormatter
            bf.Serialize(ms, objFrom)
            ms.Position = 0
            objCopy = bf.Deserialize(ms)
        End Using
        Dim t As Type = GetType(Spur)
        Do While t IsNot Nothing AndAlso t IsNot GetType(Object)
            For Each f As FieldInfo In t.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                If Not f.IsNotSerialized Then f.SetValue(objTo, f.GetValue(objCopy))
            Next
            t = t.BaseType
        Loop
    End Sub
End Class
