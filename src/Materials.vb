' Holds the material data for a gear component as Single fields and exposes each one in two forms:
' a plain Single property and a String property that parses and formats text. The String setters
' pass input through ExtractSimpleValue and write only when it reports the entry valid.
' Compressive yield strength and specific weight are looked up from the Material selection each
' time they are read, and the result is written back to the field. SerializeMaterials and
' DeserializeMaterials write and read the same keys, so a new field must be added to both under
' the same name.
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.ComponentModel

<Serializable()>
Public MustInherit Class Materials
    Inherits HubBore

#Region "Member Variables"
    Protected m_sngServiceFactor As Single
    ''' <summary>
    ''' Stored and serialized, but the Tensile_Strength_Ultimate_PSI string property derives its
    ''' value from the safe bending stress instead of reading this field.
    ''' </summary>
    Protected m_sngTensileStrengthUltimatePSI As Single
    ''' <summary>
    ''' Replaced with a value from the material table on every read of sngSpecificWeightofMaterial,
    ''' unless the material is Other or later in the enum.
    ''' </summary>
    Protected m_sngSpecificWeightofMaterial As Single
    Protected m_sngModulusOfElasticityKSI As Single
    Protected m_sngSafeBendingStressPSI As Single
    ''' <summary>
    ''' Replaced on every read of sngCompressiveYieldStrengthPSI unless the material is Other.
    ''' </summary>
    Protected m_sngCompressiveYieldStrengthPSI As Single
    Protected m_sngPoissonsRatio As Single
    Protected m_sngShrinkageRate As Single
    Protected m_sngBrinellHardness As Single

    Protected m_enmMaterial As enmMaterial

#End Region
#Region "Constructors/Destructors"
    ''' <summary>
    ''' Tensile strength, specific weight and compressive yield strength keep the zero default until
    ''' they are set, read or deserialized.
    ''' </summary>
    Protected Sub New()
        m_sngServiceFactor = 1
        m_sngModulusOfElasticityKSI = 20000000
        m_sngSafeBendingStressPSI = 20000
        m_sngPoissonsRatio = 0.3
        m_sngShrinkageRate = 0
        m_sngBrinellHardness = 150
    End Sub

#End Region
#Region "Methods"
    ''' <summary>
    ''' Each field is written under a key made of the prefix "Materials_" and the field name. The
    ''' enum is stored as an Int32.
    ''' </summary>
    Public Sub SerializeMaterials(ByRef info As System.Runtime.Serialization.SerializationInfo)
        info.AddValue("Materials_m_sngServiceFactor", m_sngServiceFactor)
        info.AddValue("Materials_m_sngTensileStrengthUltimatePSI", m_sngTensileStrengthUltimatePSI)
        info.AddValue("Materials_m_sngSpecificWeightofMaterial", m_sngSpecificWeightofMaterial)
        info.AddValue("Materials_m_sngModulusOfElasticityKSI", m_sngModulusOfElasticityKSI)
        info.AddValue("Materials_m_sngSafeBendingStressPSI", m_sngSafeBendingStressPSI)
        info.AddValue("Materials_m_sngCompressiveYieldStrengthPSI", m_sngCompressiveYieldStrengthPSI)
        info.AddValue("Materials_m_sngPoissonsRatio", m_sngPoissonsRatio)
        info.AddValue("Materials_m_sngShrinkageRate", m_sngShrinkageRate)
        info.AddValue("Materials_m_sngBrinellHardness", m_sngBrinellHardness)
        info.AddValue("Materials_m_enmMaterial", CInt(m_enmMaterial))
    End Sub
    ''' <summary>
    ''' Reads back the keys written by SerializeMaterials. SerializationInfo throws a
    ''' SerializationException if any key is missing, which stops the load partway through.
    ''' </summary>
    Public Sub DeserializeMaterials(ByRef info As System.Runtime.Serialization.SerializationInfo)
        m_sngServiceFactor = info.GetSingle("Materials_m_sngServiceFactor")
        m_sngTensileStrengthUltimatePSI = info.GetSingle("Materials_m_sngTensileStrengthUltimatePSI")
        m_sngSpecificWeightofMaterial = info.GetSingle("Materials_m_sngSpecificWeightofMaterial")
        m_sngModulusOfElasticityKSI = info.GetSingle("Materials_m_sngModulusOfElasticityKSI")
        m_sngSafeBendingStressPSI = info.GetSingle("Materials_m_sngSafeBendingStressPSI")
        m_sngCompressiveYieldStrengthPSI = info.GetSingle("Materials_m_sngCompressiveYieldStrengthPSI")
        m_sngPoissonsRatio = info.GetSingle("Materials_m_sngPoissonsRatio")
        m_sngShrinkageRate = info.GetSingle("Materials_m_sngShrinkageRate")
        m_sngBrinellHardness = info.GetSingle("Materials_m_sngBrinellHardness")
        ' There is no range check, so an integer that is not an enmMaterial member is kept as is.
        ' The lookup getters then treat it by its numeric position.
        m_enmMaterial = CType(info.GetInt32("Materials_m_enmMaterial"), enmMaterial)
    End Sub

#End Region
#Region "Properties"
    ''' <summary>
    ''' Changing the material does not refresh the derived fields here. They are recomputed on the
    ''' next read of their getters.
    ''' </summary>
    <Browsable(False)> Public Property Material() As enmMaterial
        Get
            Return m_enmMaterial
        End Get
        Set(ByVal Value As enmMaterial)
            m_enmMaterial = Value
        End Set
    End Property
    <Browsable(False), CategoryAttribute("m Material Properties"), Description( _
      "Defines the Safe Bending Strength, PSI for this component. " & _
      " The safe stress is assumed to be 1/3 of the Tensile Strength.")> Public Property Safe_Bending_Strength_PSI() As String
        Get
            ' The "#" placeholders drop leading zeros, so the default 20000 shows as "20000", and
            ' a value of zero formats as an empty string.
            Return Format(sngSafeBendingStressPSI, "#.#")
        End Get
        Set(ByVal Value As String)
            Dim dblEntry As Double
            Dim blnValid As Boolean
            ' If the entry is rejected, the stored stress keeps its previous value and no error is
            ' raised.
            ExtractSimpleValue(Value, dblEntry, 4, blnValid)
            If blnValid = True Then
                sngSafeBendingStressPSI = CSng(dblEntry)
            End If
        End Set
    End Property
    <Browsable(False), CategoryAttribute("m Material Properties"), Description( _
       "Defines the Modulus of Elasticity, KSI for this component ( KSI = PSI * 1000). " & _
       " Select material type of 'Other' to manually change this value.")> Public Property Modulus_of_Elasticity_KSI() As String
        Get
            ' Shows the Single value with thousands separators. For example, the constructor
            ' default 20000000 displays as "20,000,000".
            Return Format(sngModulusOfElasticityPSI, "#,###.#")
        End Get
        Set(ByVal Value As String)
            Dim dblEntry As Double
            Dim blnValid As Boolean
            ExtractSimpleValue(Value, dblEntry, 4, blnValid)
            If blnValid = True Then
                sngModulusOfElasticityPSI = CSng(dblEntry)
            End If
        End Set
    End Property
    <Browsable(False), CategoryAttribute("m Material Properties"), Description( _
        "Defines the Tensile Strength, Ultimate PSI for this component. " & _
        " Select material type of 'Other' to manually change this value.")> Public Property Tensile_Strength_Ultimate_PSI() As String
        Get
            ' Tensile strength is shown as three times the safe bending stress. For example, 20000
            ' displays as "60000".
            Return Format(sngSafeBendingStressPSI * 3, "0")
        End Get
        Set(ByVal Value As String)
            Dim dblEntry As Double
            Dim blnValid As Boolean
            ExtractSimpleValue(Value, dblEntry, 4, blnValid)
            If blnValid = True Then
                ' Entering a tensile strength sets the bending stress to one third of it. For
                ' example, 90000 stores 30000, so this property and Safe_Bending_Strength_PSI edit
                ' the same field.
                sngSafeBendingStressPSI = CSng(dblEntry / 3)
            End If
        End Set
    End Property
    <Browsable(False), CategoryAttribute("m Material Properties"), Description( _
        "Defines the Compressive Yield Strength, PSI for this component. " & _
        " Select material type of 'Other' to manually change this value.")> Public Property Compressive_Yield_Strength_PSI() As String
        Get
            ' Reading through the lookup property means the shown value follows the selected
            ' material, not the raw field.
            Return Format(sngCompressiveYieldStrengthPSI, "0")
        End Get
        Set(ByVal Value As String)
            Dim dblEntry As Double
            Dim blnValid As Boolean
            ExtractSimpleValue(Value, dblEntry, 4, blnValid)
            If blnValid = True Then
                sngCompressiveYieldStrengthPSI = CSng(dblEntry)
            End If
        End Set
    End Property
    <Browsable(False), CategoryAttribute("m Material Properties"), Description( _
        "Defines the .  Select material type of 'Other' to manually change this value.")> Public Property Poissons_Ratio() As String
        Get
            ' Two decimals are shown. For example, the default 0.3 displays as "0.30".
            Return Format(sngPoissonsRatio, "0.00")
        End Get
        Set(ByVal Value As String)
            Dim dblEntry As Double
            Dim blnValid As Boolean
            ExtractSimpleValue(Value, dblEntry, 4, blnValid)
            If blnValid = True Then
                sngPoissonsRatio = CSng(dblEntry)
            End If
        End Set
    End Property
    <Browsable(False), CategoryAttribute("m Material Properties"), Description( _
       "Defines the shrinkage rate for plastic gears. " & _
       " This is only used when inserting a tooth cut profile. " & _
       " The value entered must be less than 0.0100 (0.0025 = 0.25%")> Public Property Shrinkage_Rate() As String
        Get
            Return Format(sngShrinkageRate, "0.0000")
        End Get
        Set(ByVal Value As String)
            Dim dblEntry As Double
            Dim blnValid As Boolean
            ExtractSimpleValue(Value, dblEntry, 4, blnValid)
            If blnValid Then
                ' Any parsed entry at or below 0.05, including zero and negative values, is
                ' stored. For example, 0.0025 is accepted and shown as "0.0025".
                If dblEntry <= 0.05 Then
                    sngShrinkageRate = CSng(dblEntry)
                Else
                    ' A larger entry shows a message box and leaves the previous rate unchanged.
                    Windows.Forms.MessageBox.Show("The value entered must be less than 0.050", "GearTrax", Windows.Forms.MessageBoxButtons.OK)
                End If
            End If
        End Set
    End Property
    <Browsable(False)> Public Property sngShrinkageRate() As Single
        Get
            Return m_sngShrinkageRate
        End Get
        Set(ByVal Value As Single)
            m_sngShrinkageRate = Value
        End Set
    End Property
    <Browsable(False)> Public Property sngPoissonsRatio() As Single
        Get
            Return m_sngPoissonsRatio
        End Get
        Set(ByVal Value As Single)
            m_sngPoissonsRatio = Value
        End Set
    End Property
    <Browsable(False)> Public Property sngSafeBendingStressPSI() As Single
        Get
            Return m_sngSafeBendingStressPSI
        End Get
        Set(ByVal Value As Single)
            m_sngSafeBendingStressPSI = Value
        End Set
    End Property
    <Browsable(False)> Public Property sngCompressiveYieldStrengthPSI() As Single
        Get
            Dim dblValue As Double
            ' Listed materials get a fixed value. For example, Cast_Iron yields 109000. Only Other
            ' keeps the stored field. A material not named in a case leaves dblValue at its zero
            ' default, so the field becomes 0.
            Select Case Me.Material
                Case enmMaterial.Aluminum_6061 : dblValue = 0
                Case enmMaterial.Bronze_Ampco18 : dblValue = 145000
                Case enmMaterial.Cast_Iron : dblValue = 109000
                Case enmMaterial.Nylon_66_20pgff : dblValue = 14935
                Case enmMaterial.Phenolic : dblValue = 32045
                Case enmMaterial.Steel_1141 : dblValue = 170000
                Case enmMaterial.Other : dblValue = m_sngCompressiveYieldStrengthPSI
            End Select
            ' The write-back means any value set earlier for a non-Other material is lost on the
            ' next read. Serializing after a read also saves the table value.
            m_sngCompressiveYieldStrengthPSI = CSng(dblValue)


            Return m_sngCompressiveYieldStrengthPSI
        End Get
        Set(ByVal Value As Single)
            ' The setter stores the value directly. It lasts past the next read only when Material
            ' is Other.
            m_sngCompressiveYieldStrengthPSI = Value
        End Set
    End Property
    <Browsable(False)> Public Property sngTensileStrengthUltimatePSI() As Single
        Get
            Return m_sngTensileStrengthUltimatePSI
        End Get
        Set(ByVal Value As Single)
            m_sngTensileStrengthUltimatePSI = Value
        End Set
    End Property
    <Browsable(False)> Public Property sngModulusOfElasticityPSI() As Single
        Get
            ' Reads and writes the field directly with no unit conversion.
            Return m_sngModulusOfElasticityKSI
        End Get
        Set(ByVal Value As Single)
            m_sngModulusOfElasticityKSI = Value
        End Set
    End Property
    <Browsable(False)> Public Property sngSpecificWeightofMaterial() As Single
        Get
            Dim dblValue As Double
            ' These cases depend on the numeric order of enmMaterial. The first test that holds
            ' wins, so each value covers a span from one listed member up to the next. For
            ' example, a material between Acetal_Homopolymer and G10 gets 0.269. Other and
            ' anything after it keep the stored field. A value below Aluminum_6061 matches no case
            ' and becomes 0.
            Select Case Material
                Case Is >= enmMaterial.Other
                    dblValue = m_sngSpecificWeightofMaterial
                Case Is >= enmMaterial.Steel_4140
                    dblValue = 0.284
                Case Is >= enmMaterial.Rubber_RTR1219
                    dblValue = 0.05
                Case Is >= enmMaterial.Ultem_1000
                    dblValue = 0.04
                Case Is >= enmMaterial.G10
                    dblValue = 0.258
                Case Is >= enmMaterial.Acetal_Homopolymer
                    dblValue = 0.269
                Case Is >= enmMaterial.Aluminum_6061
                    dblValue = 0.0975
            End Select
            ' The table value is cached in the field, so the value written by serialization
            ' matches the one last returned.
            m_sngSpecificWeightofMaterial = CSng(dblValue)

            Return m_sngSpecificWeightofMaterial
        End Get
        Set(ByVal Value As Single)
            m_sngSpecificWeightofMaterial = Value
        End Set
    End Property
    <Browsable(False)> Public Property sngBrinellHardness() As Single
        Get
            Return m_sngBrinellHardness
        End Get
        Set(ByVal Value As Single)
            m_sngBrinellHardness = Value
        End Set
    End Property

#End Region
End Class
