' Lays the shared Text1 box over a clicked TextBoxKC so that editing happens in Text1, and moves
' the controls in colControlsSpur left according to objAssemblyGearTeq.Mode_Planet. Both methods
' work on form-level state rather than on values they return.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies myTB's bounds with small offsets so Text1 sits inside the box. For example, if myTB
    ''' has Left 100 and Width 80, Text1 gets Left 105 and Width 75, so both right edges are at 180.
    ''' </summary>
    Private Sub TextBoxKC_MouseUp(ByVal myTB As TextBoxKC)


        With myTB
            Text1.Left = .Left + 5 'add or subtract to get left approximately where it needs to go
            Text1.Top = .Top + 2
            Text1.Text = .Text
            Text1.Width = .Width - 5
            Text1.Height = .Height + 10
            Text1.ReadOnly = myTB.IsReadOnly 'T/F
            ' With no border, Text1 blends into the box underneath it.
            Text1.BorderStyle = BorderStyle.None
            Text1.Multiline = myTB.blnMultiLine 'T/F
            Text1.Enabled = True
            Text1.Visible = True

            ' Focus comes after Enabled and Visible are set, because a WinForms control can't take
            ' focus while it is hidden or disabled.
            Text1.Focus()
        End With

    End Sub


    Function ShiftControlsLeft(ByVal myCOL As Collection, ByVal Restore As Boolean)
        If Restore Then

            ' Restoring returns every control to its leftOrigin, whatever its type or alignment.
            For Each DesignerControl In colControlsSpur
                DesignerControl.Left = DesignerControl.leftOrigin

            Next

        Else
            Dim mySetWidthSpur As Int16 = 130
            Dim mySetWidthHelical As Int16 = 50

            With objAssemblyGearTeq
                Select Case .Mode_Planet

                    ' In these modes only side buttons that are not vertical are reset, and other
                    ' controls keep their current Left.
                    Case Options.PlanetMode.None, Options.PlanetMode.Figure_1, Options.PlanetMode.Figure_2, Options.PlanetMode.Figure_30
                        For Each DesignerControl In colControlsSpur
                            If TypeOf DesignerControl Is SideButtonKC Then
                                If Not DesignerControl.Alignment = StringFormatFlags.DirectionVertical Then
                                    DesignerControl.Left = DesignerControl.leftOrigin
                                End If
                            Else
                            End If

                        Next
                    ' The listed modes are matched first, so this case takes the remaining values
                    ' up to 8 and the next one takes 9 to 12. Above 12 nothing moves. A control
                    ' with leftOrigin 300 ends up at 170 here or at 250 in the next case.
                    Case Is <= 8
                        For Each DesignerControl In colControlsSpur
                            If TypeOf DesignerControl Is SideButtonKC Then 'This side button is not affected by new gear teq.mode!
                                ' Vertical side buttons keep their position in every case that
                                ' doesn't restore.
                                If Not DesignerControl.Alignment = StringFormatFlags.DirectionVertical Then
                                    DesignerControl.Left = DesignerControl.leftOrigin - mySetWidthSpur
                                End If
                            Else
                                DesignerControl.Left = DesignerControl.leftOrigin - mySetWidthSpur
                            End If
                        Next

                    Case Is <= 12
                        For Each DesignerControl In colControlsSpur
                            If TypeOf DesignerControl Is SideButtonKC Then 'This side button is not affected by new gear teq.mode
                                If Not DesignerControl.Alignment = StringFormatFlags.DirectionVertical Then
                                    DesignerControl.Left = DesignerControl.leftOrigin - mySetWidthHelical
                                End If
                            Else
                                DesignerControl.Left = DesignerControl.leftOrigin - mySetWidthHelical
                            End If
                        Next

                End Select
            End With
        End If
    End Function

End Class
