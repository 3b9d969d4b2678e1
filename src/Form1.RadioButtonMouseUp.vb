' Handles mouse-up on the form's custom radio buttons and picture indexers; each handler focuses
' PIX, changes the clicked control's state, then calls DefaultGTX.UpdateTABs and ResetValuesAll so
' tabs and values follow the new selection.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Form1 Code "

#Region " Form1 "

    Private Sub RadioButtonKC_MouseUp(ByVal myRB As RadioButtonKC, ByVal e As MouseEventArgs)
        PIX.Focus() ' 1.13.0.42 fix for the not checked picture
        ' Only buttons whose second component is a PlanetarySetup form an exclusive group: the
        ' clicked one is checked, its partners unchecked, and the chosen member's numeric box
        ' turns read-only while the other three become editable.
        If TypeOf (myRB.Components(1)) Is PlanetarySetup Then
            With myRB
                .Checked = True
                For Each myOB As RadioButtonKC In .colOtherButtons
                    myOB.Checked = False
                Next
            End With
            objPlanetarySetup.blnSun = radSun.Checked
            objPlanetarySetup.blnPlanet1 = radPlanet1.Checked
            objPlanetarySetup.blnPlanet2 = radPlanet2.Checked
            objPlanetarySetup.blnRing = radRing.Checked
            nudSun.IsReadOnly = radSun.Checked
            nudPlanet1.IsReadOnly = radPlanet1.Checked
            nudPlanet2.IsReadOnly = radPlanet2.Checked
            nudRing.IsReadOnly = radRing.Checked
        End If
        DefaultGTX.UpdateTABs()
        ResetValuesAll()
    End Sub

#End Region

#Region " PictureIndexerKC "

    Private Sub PictureIndexerKC_MouseUp(ByVal myPI As PictureIndexerKC, ByVal e As MouseEventArgs)
        PIX.Focus() ' 1.13.0.42
        Default1.RecalculateALL()
        With myPI
            ' Clicks in the left sngNUDfactor share of the width step down and clicks in the right
            ' share step up; with Left 0, Width 100 and factor 0.25, X 20 steps down, X 80 steps
            ' up, and X 50 does nothing.
            If e.X < .Left + .Width * .sngNUDfactor Then
                If .ImageIndex > 0 Then
                    ' With the upward jumps, 2 and 5 and 12 and 30 become neighbours, so stepping
                    ' passes over 3, 4 and 13 to 29.
                    If .ImageIndex = 30 Then ' jump from 30 (the last) to 12 (the first)
                        .ImageIndex = 12
                    ElseIf .ImageIndex = 5 Then ' jump from 5 (the last) to 2 (the first)
                        .ImageIndex = 2
                    Else
                        .ImageIndex -= 1
                    End If
                End If
            ElseIf e.X > .Left + .Width * (1 - .sngNUDfactor) Then
                If .ImageIndex < .intHighLimit Then
                    If .ImageIndex = 2 Then ' jump followed from the jump above
                        .ImageIndex = 5
                    ElseIf .ImageIndex = 12 Then ' jump from 12 (the first) to 30 (the last)
                        .ImageIndex = 30
                    Else
                        .ImageIndex += 1
                    End If
                End If
            End If
        End With
        DefaultGTX.UpdateTABs()
        ResetValuesAll()
    End Sub

#End Region

#End Region

End Class
