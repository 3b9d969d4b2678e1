' Supplies the display captions for planetary gear sets, sizing, gages, hubs, strength factors and
' cavity cuts, each one read from or written to a numbered slot of the class's m_strProperty
' string array. Every property follows the same pattern. The getter returns the stored caption if
' the slot holds one. If the slot is Nothing, it returns a built-in default with underscores
' turned into spaces. The setter strips colons before storing, so a caller's text and a default
' are shown the same way, and a property grid can list and edit all of them under one category.
Imports System.ComponentModel
Imports GearTrax.OrderedPropertyGrid

Partial Public Class LanguageGTX


#Region "Props"

    ''' <summary>
    ''' The getter checks slot 391 for Nothing and, if it is empty, builds the default from the
    ''' literal, so "For_Helical_Gear" is shown as "For Helical Gear". The Category and
    ''' PropertyOrder attributes group and order the entry in the grid, and every property in this
    ''' file uses order 100.
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property For_Helical_Gear As String
        Get
            ' Only Nothing triggers the fallback. A stored string of spaces is returned as it
            ' stands.
            If m_strProperty(391) Is Nothing Then
                Return "For_Helical_Gear".Replace("_", " ")
            Else
                Return m_strProperty(391)
            End If
        End Get
        Set(value As String)
            ' The VB Replace function removes every colon, so "Helical Gear:" is stored as
            ' "Helical Gear". Replace returns Nothing for an empty or Nothing input, so assigning
            ' "" clears the slot and the getter goes back to its default.
            m_strProperty(391) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 392. The fallback literal already contains a space, so the underscore replacement
    ''' leaves "Legacy GearTrax" unchanged.
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Legacy_GearTrax As String
        Get
            If m_strProperty(392) Is Nothing Then
                Return "Legacy GearTrax".Replace("_", " ")
            Else
                Return m_strProperty(392)
            End If
        End Get
        Set(value As String)
            m_strProperty(392) = Replace(value, ":", "")
        End Set
    End Property


    ''' <summary>
    ''' Uses slot 393. With no stored text, the caption reads "Ball Diameter".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Ball_Diameter As String
        Get
            If m_strProperty(393) Is Nothing Then
                Return "Ball_Diameter".Replace("_", " ")
            Else
                Return m_strProperty(393)
            End If
        End Get
        Set(value As String)
            m_strProperty(393) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 394. The default becomes "Over 2 Balls", with the digit kept as written.
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Over_2_Balls As String
        Get
            If m_strProperty(394) Is Nothing Then
                Return "Over_2_Balls".Replace("_", " ")
            Else
                Return m_strProperty(394)
            End If
        End Get
        Set(value As String)
            m_strProperty(394) = Replace(value, ":", "")
        End Set
    End Property


    ''' <summary>
    ''' Uses slot 395, with the default "Wheel Measurement".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Wheel_Measurement As String
        Get
            If m_strProperty(395) Is Nothing Then
                Return "Wheel_Measurement".Replace("_", " ")
            Else
                Return m_strProperty(395)
            End If
        End Get
        Set(value As String)
            m_strProperty(395) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 396, with the default "Image Quality".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Image_Quality As String
        Get
            If m_strProperty(396) Is Nothing Then
                Return "Image_Quality".Replace("_", " ")
            Else
                Return m_strProperty(396)
            End If
        End Get
        Set(value As String)
            m_strProperty(396) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 397. The fallback literal is the singular "Note" rather than the property name, so
    ''' an unset slot shows "Note".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Notes As String
        Get
            If m_strProperty(397) Is Nothing Then
                Return "Note".Replace("_", " ")
            Else
                Return m_strProperty(397)
            End If
        End Get
        Set(value As String)
            m_strProperty(397) = Replace(value, ":", "")
        End Set
    End Property
    ''' <summary>
    ''' Uses slot 398, with the default "Ring Gear". Ring at slot 406 keeps a separate caption.
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Ring_Gear As String
        Get
            If m_strProperty(398) Is Nothing Then
                Return "Ring_Gear".Replace("_", " ")
            Else
                Return m_strProperty(398)
            End If
        End Get
        Set(value As String)
            m_strProperty(398) = Replace(value, ":", "")
        End Set
    End Property
    ''' <summary>
    ''' Uses slot 399, with the default "Planet". This slot is independent of Planet_1 and Planet_2
    ''' at 404 and 405.
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Planet As String
        Get
            If m_strProperty(399) Is Nothing Then
                Return "Planet".Replace("_", " ")
            Else
                Return m_strProperty(399)
            End If
        End Get
        Set(value As String)
            m_strProperty(399) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 400, with the default "Shrinkage Rate".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Shrinkage_Rate As String
        Get
            If m_strProperty(400) Is Nothing Then
                Return "Shrinkage_Rate".Replace("_", " ")
            Else
                Return m_strProperty(400)
            End If
        End Get
        Set(value As String)
            m_strProperty(400) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 401, with the default "Spur Gear Mode".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Spur_Gear_Mode As String
        Get
            If m_strProperty(401) Is Nothing Then
                Return "Spur_Gear_Mode".Replace("_", " ")
            Else
                Return m_strProperty(401)
            End If
        End Get
        Set(value As String)
            m_strProperty(401) = Replace(value, ":", "")
        End Set
    End Property
    ''' <summary>
    ''' Uses slot 402, with the default "Planetary".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Planetary As String
        Get
            If m_strProperty(402) Is Nothing Then
                Return "Planetary".Replace("_", " ")
            Else
                Return m_strProperty(402)
            End If
        End Get
        Set(value As String)
            m_strProperty(402) = Replace(value, ":", "")
        End Set
    End Property
    ''' <summary>
    ''' Uses slot 403. The default "Sun" has no underscores, so Replace returns it unchanged.
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Sun As String
        Get
            If m_strProperty(403) Is Nothing Then
                Return "Sun".Replace("_", " ")
            Else
                Return m_strProperty(403)
            End If
        End Get
        Set(value As String)
            m_strProperty(403) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 404. The default is "Planet 1".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Planet_1 As String
        Get
            If m_strProperty(404) Is Nothing Then
                Return "Planet_1".Replace("_", " ")
            Else
                Return m_strProperty(404)
            End If
        End Get
        Set(value As String)
            m_strProperty(404) = Replace(value, ":", "")
        End Set
    End Property
    ''' <summary>
    ''' Uses slot 405. The default is "Planet 2".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Planet_2 As String
        Get
            If m_strProperty(405) Is Nothing Then
                Return "Planet_2".Replace("_", " ")
            Else
                Return m_strProperty(405)
            End If
        End Get
        Set(value As String)
            m_strProperty(405) = Replace(value, ":", "")
        End Set
    End Property
    ''' <summary>
    ''' Uses slot 406, with the default "Ring".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Ring As String
        Get
            If m_strProperty(406) Is Nothing Then
                Return "Ring".Replace("_", " ")
            Else
                Return m_strProperty(406)
            End If
        End Get
        Set(value As String)
            m_strProperty(406) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 407, with the default "Ring Plus".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Ring_Plus As String
        Get
            If m_strProperty(407) Is Nothing Then
                Return "Ring_Plus".Replace("_", " ")
            Else
                Return m_strProperty(407)
            End If
        End Get
        Set(value As String)
            m_strProperty(407) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 408. The default "Number of Planets" turns all three underscores into spaces.
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Number_of_Planets As String
        Get
            If m_strProperty(408) Is Nothing Then
                Return "Number_of_Planets".Replace("_", " ")
            Else
                Return m_strProperty(408)
            End If
        End Get
        Set(value As String)
            m_strProperty(408) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 409, with the default "Max Number of Teeth".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Max_Number_of_Teeth As String
        Get
            If m_strProperty(409) Is Nothing Then
                Return "Max_Number_of_Teeth".Replace("_", " ")
            Else
                Return m_strProperty(409)
            End If
        End Get
        Set(value As String)
            m_strProperty(409) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 410, with the default "Type of Set".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Type_of_Set As String
        Get
            If m_strProperty(410) Is Nothing Then
                Return "Type_of_Set".Replace("_", " ")
            Else
                Return m_strProperty(410)
            End If
        End Get
        Set(value As String)
            m_strProperty(410) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 411, with the default "Normal Maximum".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Normal_Maximum As String
        Get
            If m_strProperty(411) Is Nothing Then
                Return "Normal_Maximum".Replace("_", " ")
            Else
                Return m_strProperty(411)
            End If
        End Get
        Set(value As String)
            m_strProperty(411) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 412. This is a caption string like the others, not a flag, and its default is
    ''' "Visible".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Visible As String
        Get
            If m_strProperty(412) Is Nothing Then
                Return "Visible".Replace("_", " ")
            Else
                Return m_strProperty(412)
            End If
        End Get
        Set(value As String)
            m_strProperty(412) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 413, with the default "Save Language".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Save_Language As String
        Get
            If m_strProperty(413) Is Nothing Then
                Return "Save_Language".Replace("_", " ")
            Else
                Return m_strProperty(413)
            End If
        End Get
        Set(value As String)
            m_strProperty(413) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 414, with the default "Save Color Font Style".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Save_Color_Font_Style As String
        Get
            If m_strProperty(414) Is Nothing Then
                Return "Save_Color_Font_Style".Replace("_", " ")
            Else
                Return m_strProperty(414)
            End If
        End Get
        Set(value As String)
            m_strProperty(414) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 415, with the default "Load Color Font Style".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Load_Color_Font_Style As String
        Get
            If m_strProperty(415) Is Nothing Then
                Return "Load_Color_Font_Style".Replace("_", " ")
            Else
                Return m_strProperty(415)
            End If
        End Get
        Set(value As String)
            m_strProperty(415) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 416. The fallback drops the last word of the property name and reads
    ''' "Manufacturing Method".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Manufacturing_Method_Bevel As String
        Get
            If m_strProperty(416) Is Nothing Then
                Return "Manufacturing_Method".Replace("_", " ")
            Else
                Return m_strProperty(416)
            End If
        End Get
        Set(value As String)
            m_strProperty(416) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 417, with the default "Chordal Measurement at Pitch Diameter".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Chordal_Measurement_at_Pitch_Diameter As String
        Get
            If m_strProperty(417) Is Nothing Then
                Return "Chordal_Measurement_at_Pitch_Diameter".Replace("_", " ")
            Else
                Return m_strProperty(417)
            End If
        End Get
        Set(value As String)
            m_strProperty(417) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 418, with the default "Hub Diameter".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Hub_Diameter As String
        Get
            If m_strProperty(418) Is Nothing Then
                Return "Hub_Diameter".Replace("_", " ")
            Else
                Return m_strProperty(418)
            End If
        End Get
        Set(value As String)
            m_strProperty(418) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 419, with the default "Hub Projection". This is the last slot of the run that
    ''' starts at 391.
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Hub_Projection As String
        Get
            If m_strProperty(419) Is Nothing Then
                Return "Hub_Projection".Replace("_", " ")
            Else
                Return m_strProperty(419)
            End If
        End Get
        Set(value As String)
            m_strProperty(419) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Numbering resumes at slot 450. Slots 420 to 449 are not read or written in this file. The
    ''' default is "Hub Chamfer".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Hub_Chamfer As String
        Get
            If m_strProperty(450) Is Nothing Then
                Return "Hub_Chamfer".Replace("_", " ")
            Else
                Return m_strProperty(450)
            End If
        End Get
        Set(value As String)
            m_strProperty(450) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 451, with the default "Cycloidal Tangential".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Cycloidal_Tangential As String
        Get
            If m_strProperty(451) Is Nothing Then
                Return "Cycloidal_Tangential".Replace("_", " ")
            Else
                Return m_strProperty(451)
            End If
        End Get
        Set(value As String)
            m_strProperty(451) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 452. The fallback is the phrase "Compensate for backlash", which is unrelated to
    ''' the property name. It has no underscores, so the Replace call leaves it as it is.
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property chkFullFilletRadiusCompensate As String
        Get
            If m_strProperty(452) Is Nothing Then
                Return "Compensate for backlash".Replace("_", " ")
            Else
                Return m_strProperty(452)
            End If
        End Get
        Set(value As String)
            m_strProperty(452) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 453, with the default "Teeth or Spaces to Gage Over".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Teeth_or_Spaces_to_Gage_Over As String
        Get
            If m_strProperty(453) Is Nothing Then
                Return "Teeth_or_Spaces_to_Gage_Over".Replace("_", " ")
            Else
                Return m_strProperty(453)
            End If
        End Get
        Set(value As String)
            m_strProperty(453) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 454, with the default "Gage Tooth Thickness".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Gage_Tooth_Thickness As String
        Get
            If m_strProperty(454) Is Nothing Then
                Return "Gage_Tooth_Thickness".Replace("_", " ")
            Else
                Return m_strProperty(454)
            End If
        End Get
        Set(value As String)
            m_strProperty(454) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 455, with the default "KB Rim Thickness Factor".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property KB_Rim_Thickness_Factor As String
        Get
            If m_strProperty(455) Is Nothing Then
                Return "KB_Rim_Thickness_Factor".Replace("_", " ")
            Else
                Return m_strProperty(455)
            End If
        End Get
        Set(value As String)
            m_strProperty(455) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 456, with the default "YN Bending Stress Cycle Factors Factor". The word "Factor"
    ''' appears twice because it is taken from the literal unchanged.
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property YN_Bending_Stress_Cycle_Factors_Factor As String
        Get
            If m_strProperty(456) Is Nothing Then
                Return "YN_Bending_Stress_Cycle_Factors_Factor".Replace("_", " ")
            Else
                Return m_strProperty(456)
            End If
        End Get
        Set(value As String)
            m_strProperty(456) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 457, with the default "Factors".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Factors As String
        Get
            If m_strProperty(457) Is Nothing Then
                Return "Factors".Replace("_", " ")
            Else
                Return m_strProperty(457)
            End If
        End Get
        Set(value As String)
            m_strProperty(457) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 458, with the default "Max Allowable Torque inlb". The case is kept as written.
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Max_Allowable_Torque_inlb As String
        Get
            If m_strProperty(458) Is Nothing Then
                Return "Max_Allowable_Torque_inlb".Replace("_", " ")
            Else
                Return m_strProperty(458)
            End If
        End Get
        Set(value As String)
            m_strProperty(458) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 459, with the default "Safe HP Capacity".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Safe_HP_Capacity As String
        Get
            If m_strProperty(459) Is Nothing Then
                Return "Safe_HP_Capacity".Replace("_", " ")
            Else
                Return m_strProperty(459)
            End If
        End Get
        Set(value As String)
            m_strProperty(459) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 460. The default keeps the equals sign and reads "st = Bending Stress PSI". The
    ''' setter removes only colons, so a stored "st = ..." keeps its "=".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property st_Bending_Stress_PSI As String
        Get
            If m_strProperty(460) Is Nothing Then
                Return "st = Bending_Stress_PSI".Replace("_", " ")
            Else
                Return m_strProperty(460)
            End If
        End Get
        Set(value As String)
            m_strProperty(460) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 461, with the default "Pat = Allowable HP".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Pat_Allowable_HP As String
        Get
            If m_strProperty(461) Is Nothing Then
                Return "Pat = Allowable_HP".Replace("_", " ")
            Else
                Return m_strProperty(461)
            End If
        End Get
        Set(value As String)
            m_strProperty(461) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 462. The default keeps its comma and slash and reads "Service Factor, Safe
    ''' HP/Input HP".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Service_Factor As String
        Get
            If m_strProperty(462) Is Nothing Then
                Return "Service_Factor, Safe HP/Input HP".Replace("_", " ")
            Else
                Return m_strProperty(462)
            End If
        End Get
        Set(value As String)
            m_strProperty(462) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 463, with the default "Service Factor Pat/Input HP".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Service_Factor_Pat As String
        Get
            If m_strProperty(463) Is Nothing Then
                Return "Service_Factor_Pat/Input HP".Replace("_", " ")
            Else
                Return m_strProperty(463)
            End If
        End Get
        Set(value As String)
            m_strProperty(463) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 464, with the default "Crown to Back Face".
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property Crown_to_Back_Face As String
        Get
            If m_strProperty(464) Is Nothing Then
                Return "Crown_to_Back_Face".Replace("_", " ")
            Else
                Return m_strProperty(464)
            End If
        End Get
        Set(value As String)
            m_strProperty(464) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 465. The default "Go/NotGo INT" has no underscores and is returned as written.
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property GoNotGoGageINT As String
        Get
            If m_strProperty(465) Is Nothing Then
                Return "Go/NotGo INT".Replace("_", " ")
            Else
                Return m_strProperty(465)
            End If
        End Get
        Set(value As String)
            m_strProperty(465) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 466, with the default "Go/NotGo EXT". It is paired with the INT caption in the
    ''' slot just before.
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property GoNotGoGageEXT As String
        Get
            If m_strProperty(466) Is Nothing Then
                Return "Go/NotGo EXT".Replace("_", " ")
            Else
                Return m_strProperty(466)
            End If
        End Get
        Set(value As String)
            m_strProperty(466) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 467. The default comes from "Cavity_Cut_Hobs" and reads "Cavity Cut Hobs",
    ''' although the property name has no underscores.
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property CavityCutHobs As String
        Get
            If m_strProperty(467) Is Nothing Then
                Return "Cavity_Cut_Hobs".Replace("_", " ")
            Else
                Return m_strProperty(467)
            End If
        End Get
        Set(value As String)
            m_strProperty(467) = Replace(value, ":", "")
        End Set
    End Property

    ''' <summary>
    ''' Uses slot 468, with the default "Cavity Cuts". This is the highest slot used in this file.
    ''' </summary>
    <Category("Language"), PropertyOrder(100), Description("")>
    Public Property CavityCuts As String
        Get
            If m_strProperty(468) Is Nothing Then
                Return "Cavity_Cuts".Replace("_", " ")
            Else
                Return m_strProperty(468)
            End If
        End Get
        Set(value As String)
            m_strProperty(468) = Replace(value, ":", "")
        End Set
    End Property


#End Region


End Class
