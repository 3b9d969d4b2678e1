Namespace OrderedPropertyGrid

    ''' <summary>
    ''' TypeConverter for the component and annotation classes: the property grid lists their
    ''' properties by PropertyOrder (properties without one keep name order after them).
    ''' </summary>
    Public Class PropertySorter
        Inherits ExpandableObjectConverter

        Public Overrides Function GetPropertiesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overrides Function GetProperties(ByVal context As ITypeDescriptorContext, ByVal value As Object, ByVal attributes() As Attribute) As PropertyDescriptorCollection
            Dim pdc As PropertyDescriptorCollection = TypeDescriptor.GetProperties(value, attributes)
            Dim orderedProperties As New List(Of KeyValuePair(Of Integer, String))
            For Each pd As PropertyDescriptor In pdc
                Dim attribute As PropertyOrderAttribute = TryCast(pd.Attributes(GetType(PropertyOrderAttribute)), PropertyOrderAttribute)
                orderedProperties.Add(New KeyValuePair(Of Integer, String)(If(attribute Is Nothing, Integer.MaxValue, attribute.Order), pd.Name))
            Next
            Dim propertyNames() As String = (From p In orderedProperties Order By p.Key, p.Value Select strName = p.Value).ToArray
            Return pdc.Sort(propertyNames)
        End Function
    End Class

    ''' <summary>Position of a property in the grid, used by PropertySorter.</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class PropertyOrderAttribute
        Inherits Attribute

        Private ReadOnly m_intOrder As Integer

        Public Sub New(ByVal order As Integer)
            m_intOrder = order
        End Sub

        Public ReadOnly Property Order() As Integer
            Get
                Return m_intOrder
            End Get
        End Property
    End Class

End Namespace
