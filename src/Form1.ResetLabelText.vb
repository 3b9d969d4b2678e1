' Refreshes the captions of custom label, check box and text-button controls from the current
' language object. ResetLabelTextALL hands each control collection in turn to ResetLabelText.
' ResetLabelText uses reflection to match each control's PropertyName against the public
' properties of LanguageGTX, then copies the matching property's value from
' Default1.objOptions.Language into the control. Only the collections listed in ResetLabelTextALL
' are refreshed, so a new collection must be added there to follow a language change.
Imports System.Reflection

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each call works on one collection alone, so their order has no effect on the result. The
    ''' calls are grouped by gear type (spur, bevel, sprocket, gear belt, belt pulleys, worm gears,
    ''' splines, cycloidal, elliptical), followed by the options controls.
    ''' </summary>
    Public Sub ResetLabelTextALL()
        ResetLabelText(colControlsSpur)
        ResetLabelText(colControlsForm)
        ResetLabelText(colSpurExpBacklash)
        ResetLabelText(colSpurExpBalance)
        ResetLabelText(colSpurExpCAD)
        ResetLabelText(colSpurExpAnnotate)
        ResetLabelText(colSpurExpPlanet)
        ResetLabelText(colSpurExpCenterDist)
        ResetLabelText(colSpurExpAGMA)
        ResetLabelText(colSpurExpDIN)
        ResetLabelText(colSpurExpISO1328)
        ResetLabelText(colSpurExpOptions)
        ResetLabelText(colSpurExpContactRatio)
        ResetLabelText(colSpurExpCrowning)
        ResetLabelText(colSpurExpHub)
        ResetLabelText(colSpurExpHunting)
        ResetLabelText(colSpurExpInspect)
        ResetLabelText(colSpurExpOperating)
        ResetLabelText(colSpurExpOptions)
        ResetLabelText(colSpurExpPA)
        ResetLabelText(colSpurExpProfileMod)
        ResetLabelText(colSpurExpSizingLoading)
        ResetLabelText(colSpurExpSizingFactors)
        ResetLabelText(colSpurExpSizingBending)
        ResetLabelText(colSpurExpSizingPitting)
        ResetLabelText(colSpurExpTIF)
        ResetLabelText(colSpurExpTipRadius)
        ResetLabelText(colSpurExpToothThickness)
        ResetLabelText(colSpurExpSpaceWidth)
        ResetLabelText(colSpurExpTopping)

        ResetLabelText(colControlsBevel)
        ResetLabelText(colBevelExpCrowning)
        ResetLabelText(colBevelExpCAD)
        ResetLabelText(colBevelExpAnnotate)
        ResetLabelText(colBevelExpHub)
        ResetLabelText(colBevelExpInspect)
        ResetLabelText(colBevelExpHunting)
        ResetLabelText(colBevelExpDIN)
        ResetLabelText(colControlsSprocket)
        ResetLabelText(colSprocketExpCAD)
        ResetLabelText(colSprocketExpAnnotate)
        ResetLabelText(colSprocketExpHub)
        ResetLabelText(colControlsGearBelt)
        ResetLabelText(colGearBeltExpCAD)
        ResetLabelText(colGearBeltExpAnnotate)
        ResetLabelText(colGearBeltExpHub)
        ResetLabelText(colControlsBeltPulleys)
        ResetLabelText(colBeltPulleysExpCAD)
        ResetLabelText(colBeltPulleysExpAnnotate)
        ResetLabelText(colBeltPulleysExpHub)
        ResetLabelText(colControlsWormGears)
        ResetLabelText(colWormGearsExpCAD)
        ResetLabelText(colWormGearsExpAnnotate)
        ResetLabelText(colWormGearsExpCrowning)
        ResetLabelText(colWormGearsExpHub)
        ResetLabelText(colWormGearsExpInspect)
        ResetLabelText(colWormGearsExpOptions)

        ResetLabelText(colControlsSplines)

        ResetLabelText(colSplinesExpCAD)
        ResetLabelText(colSplinesExpGoNoGo)
        ResetLabelText(colSplinesExpAnnotate)
        ResetLabelText(colSplinesExpChart)
        ResetLabelText(colSplinesExpOptions)
        ResetLabelText(colSplinesExpDiameters)
        ResetLabelText(colSplinesExpInternalInspect)
        ResetLabelText(colSplinesExpExternalInspect)
        ResetLabelText(colSplinesExpWidths)


        ResetLabelText(colControlsCycloidal)
        ResetLabelText(colCycloidalExpCAD)
        ResetLabelText(colCycloidalExpAnnotate)
        ResetLabelText(colControlsElliptical)
        ResetLabelText(colEllipticalExpCAD)
        ResetLabelText(colEllipticalExpAnnotate)
        ResetLabelText(colControlsOptions)

    End Sub

    ''' <summary>
    ''' Members that are not LabelKC, CheckBoxKC or ButtonTxtKC are skipped without error.
    ''' Default1.objOptions.Language is read at call time, so it must already hold the chosen
    ''' language before this runs.
    ''' </summary>
    Public Sub ResetLabelText(ByVal myCOL As Collection)
        ' Loops through all LabelKC controls in collection and sets them to the language selected
        Dim myval As Object
        Dim myLabel As LabelKC
        Dim myPropertyInfo As PropertyInfo

        For Each myval In myCOL
            If TypeOf myval Is LabelKC Then
                myLabel = myval
                ' The property list is fetched again for every control. The first property whose
                ' name equals PropertyName wins, and if none matches, the control keeps its
                ' current text.
                For Each myPropertyInfo In GetType(LanguageGTX).GetProperties
                    If myPropertyInfo.Name = myLabel.PropertyName Then
                        ' GetValue with only the target object reads a non-indexed property. It
                        ' returns Object, which is converted implicitly when assigned to the
                        ' String Text property.
                        myLabel.Text = myPropertyInfo.GetValue(Default1.objOptions.Language)
                        Exit For
                    End If

                Next
            ElseIf TypeOf myval Is CheckBoxKC Then
                ' Check boxes use the same name lookup as labels.
                Dim myLabel2 As CheckBoxKC
                myLabel2 = myval
                For Each myPropertyInfo In GetType(LanguageGTX).GetProperties
                    If myPropertyInfo.Name = myLabel2.PropertyName Then
                        myLabel2.Text = myPropertyInfo.GetValue(Default1.objOptions.Language)
                        Exit For
                    End If

                Next
            ElseIf TypeOf myval Is ButtonTxtKC Then
                ' ButtonTxtKC receives the looked-up text through its Text1 property instead of
                ' Text.
                Dim myButtonTxt As ButtonTxtKC
                myButtonTxt = myval
                For Each myPropertyInfo In GetType(LanguageGTX).GetProperties
                    If myPropertyInfo.Name = myButtonTxt.PropertyName Then
                        myButtonTxt.Text1 = myPropertyInfo.GetValue(Default1.objOptions.Language)
                        Exit For
                    End If

                Next
            End If

        Next

    End Sub

End Class
