#Region " List Classes "

''' <summary>
''' Standard values of GearBelt.Belt_Width: the widths the belt pitch of that gear belt offers.
''' </summary>
<Serializable()>
Public Class BeltWidthClass
    Inherits System.ComponentModel.StringConverter

    ''' <summary>
    ''' Returning True lets the property grid show a drop-down filled from GetStandardValues.
    ''' </summary>
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        ' Without a context, or when the grid's instance is not a GearBelt, the widths come from
        ' DefaultGTX.objGearBelt01.
        Dim objGearBelt As GearBelt = DefaultGTX.objGearBelt01
        If context IsNot Nothing AndAlso TypeOf context.Instance Is GearBelt Then objGearBelt = CType(context.Instance, GearBelt)
        ' A belt with no width array yields an empty list instead of building the collection from
        ' Nothing.
        If objGearBelt.BeltWidths Is Nothing Then Return New StandardValuesCollection(New String() {})
        Return New StandardValuesCollection(objGearBelt.BeltWidths)
    End Function

    ''' <summary>
    ''' True makes the list exclusive, so only the belt's listed widths can be picked.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

End Class

''' <summary>
''' Standard values of Spur.Series_Tolerance: "none" or the DIN 3967 tooth thickness tolerance
''' series 21 to 30 (Spur.intDINToothThicknessTolerance).
''' </summary>
<Serializable()>
Public Class DINToleranceSeriesClass
    Inherits System.ComponentModel.StringConverter

    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        ' The list ignores the context, so every instance gets the same eleven entries, with
        ' "none" first.
        Return New StandardValuesCollection(New String() {"none", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30"})
    End Function

    ''' <summary>
    ''' As with belt widths, only these strings can be chosen.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

End Class

#End Region
