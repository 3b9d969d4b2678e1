' Builds the controls for the spur gear balance panel: a title, the sum of addendum modification
' coefficients field, a pinion-versus-gear balance slider, an auto-adjust combo box and a button.
' Every control goes into colSpurExpBalance. Positions are measured from intFormWidthStandard(1),
' and the shared columnY value is pushed down after each row, so the order of the blocks sets the
' vertical layout. The text box and combo box both get objAPSpurGear2 in Components along with a
' PropertyName, which links them to that object under those names.
Partial Module CreateControls

#Region "Spur Gear Forms"

    Public Sub CreateControlsSpurBalance()
        'Local variables
        Dim intTextAlignedRight As Short
        Dim xCoord As Short
        Dim xDataCoord As Short

        Dim ctrlSubTitle As New LabelKC

        colSpurExpBalance.Add(ctrlSubTitle)


        With ctrlSubTitle
            .Text = objOptions.Language.Addendum_Modification_Coefficients.ToString
            .PropertyName = "Addendum_Modification_Coefficients"
            ' Centres the title between the two standard widths and then shifts it 20 to the left.
            ' For example, with widths of 400 and 800 this gives 400 + 200 - 20 = 580.
            .Left = intFormWidthStandard(1) + (intFormWidthStandard(2) - intFormWidthStandard(1)) / 2 - 20
            .Top = 40
            .FontSize = 16
            .Text_Alignment = TextAlignment.Center
            .VisibleEnabledOnExpandedOnly = True
        End With

        intTextAlignedRight = 130

        xCoord = intFormWidthStandard(1) + 40

        ' The data column starts 150 to the right of the label column. The text box adds a further
        ' 10 to this.
        xDataCoord = xCoord + 150

        ' columnY is not declared in this method. It is reset here, and each later row is placed
        ' by adding to it.
        columnY = 75

        Dim ctrlSumofAddModificationCoefs As New LabelKC
        colSpurExpBalance.Add(ctrlSumofAddModificationCoefs)
        With ctrlSumofAddModificationCoefs
            .Text = objOptions.Language.Sum_of_Addendum.ToString
            .PropertyName = "Sum_of_Addendum"
            .Left = xCoord
            .Top = columnY + 5
            .FontSize = 12
        End With
        ' The two label lines sit 15 apart. The text box takes this second row's columnY, so it
        ' lines up with the lower label.
        columnY = columnY + 15
        Dim ctrlModificationCoefficients As New LabelKC
        colSpurExpBalance.Add(ctrlModificationCoefficients)
        With ctrlModificationCoefficients
            .Text = objOptions.Language.Modification_Coefficients.ToString & ":"
            .PropertyName = "Modification_Coefficients"
            .Left = xCoord
            .Top = columnY + 5
            .FontSize = 12
        End With

        Dim ctrlSumOfAddendumModificationCoefficients As New TextBoxKC
        colSpurExpBalance.Add(ctrlSumOfAddendumModificationCoefficients)
        With ctrlSumOfAddendumModificationCoefficients
            .IsReadOnly = False
            .Text = ""
            .Top = columnY
            .Left = xDataCoord + 10
            .Width = defaultWidth
            .Height = defaultHeight
            .Components.Add(objAPSpurGear2)
            .PropertyName = "SumofAddModCoefs"
        End With

        ' Three row spacings leave a gap before the slider section.
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY
        columnY = columnY + columnSpacingY

        Dim ctrlPinionStronger As New LabelKC
        colSpurExpBalance.Add(ctrlPinionStronger)
        With ctrlPinionStronger
            .Text = objOptions.Language.Pinion_Stronger.ToString
            .PropertyName = "Pinion_Stronger"
            .FontSize = 14
            .Left = xCoord
            .Top = columnY
            ' FontSize is set twice, and this later value of 11 is the one that remains.
            .FontSize = 11
        End With

        Dim ctrlGearStronger As New LabelKC
        colSpurExpBalance.Add(ctrlGearStronger)
        With ctrlGearStronger
            .Text = objOptions.Language.Gear_Stronger.ToString
            .PropertyName = "Gear_Stronger"
            .FontSize = 14
            ' The slider runs from xCoord to xCoord + defaultWidth * 3. Placing this right-aligned
            ' label at that right end puts the gear caption opposite the pinion caption at the
            ' left end.
            .Left = xCoord + defaultWidth * 3
            .Top = columnY
            .FontSize = 11
            .Text_Alignment = TextAlignment.Right

        End With

        columnY = columnY + (columnSpacingY - 10)
        ' slrSpurBalance is an existing instance that this method only configures and adds to the
        ' collection.
        colSpurExpBalance.Add(slrSpurBalance)
        With slrSpurBalance
            .UniqueName = "slrSpurBalance"
            .ForeColor = Color.LightSteelBlue
            .SliderColor = Color.DodgerBlue
            .Left = xCoord
            .Top = columnY + 5
            .Height = 30
            .Width = defaultWidth * 3
        End With

        columnY = columnY + (columnSpacingY - 0)
        columnY = columnY + (columnSpacingY - 0)
        columnY = columnY + (columnSpacingY - 0)


        Dim ctrlAutoakejustFor As New LabelKC
        colSpurExpBalance.Add(ctrlAutoakejustFor)
        With ctrlAutoakejustFor
            .Text = objOptions.Language.Automatically_Adjust_for.ToString & ":"
            .PropertyName = "Automatically_Adjust_for"
            .Left = xCoord
            .Top = columnY + 5
            .FontSize = 12
        End With

        columnY = columnY + (columnSpacingY - 0)

        Dim ctrlSpurGearBalance As New ComboBoxKC

        colSpurExpBalance.Add(ctrlSpurGearBalance)
        With ctrlSpurGearBalance
            .Left = xCoord
            .Top = columnY
            .Width = defaultWidth * 3
            .Height = defaultHeight
            .Items.Clear()
            For Each Position In System.Enum.GetValues(GetType(AssyPosition.Balance))
                .Items.Add(Position)
            Next
            ' Selects the second enum value as the starting text. Balance must therefore have at
            ' least two members, or Item(1) throws.
            .Text = ctrlSpurGearBalance.Items.Item(1).ToString
            .Components.Add(objAPSpurGear2)
            .PropertyName = "SpurBalance"
            .FontStyle = FontStyle.Regular
        End With

        columnY = columnY + columnSpacingY * 3

        Dim ctrlbtnAutoAdjust As New ButtonImgKC
        colSpurExpBalance.Add(ctrlbtnAutoAdjust)
        With ctrlbtnAutoAdjust
            .Image = My.Forms.Form1.ImageList1.Images(4)
            .Width = 37
            ' Centres the 37-wide button near the data column and shifts it 30 left. With xCoord
            ' 440, xDataCoord is 590, so 590 + 2 - 18.5 - 30 = 543.5, which rounds to 544.
            .Left = xDataCoord + 2 - .Width / 2 - 30
            .Top = columnY
            .Height = 27
            .FontStyle = FontStyle.Regular
            .UniqueName = "btnAutoAdjust"
            .MouseOverText = "Automatically Adjust"
        End With


    End Sub

#End Region


End Module
