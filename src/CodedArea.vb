''' <summary>
''' Maps a randomly drawn three-character code to a layer, an orientation, a 16-bit number and a
''' point, for four parallel groups of properties (CN, EM, SN, RT). The code comes from the private
''' REG property. Its first character R, G or B selects the frmRegistration.eLayer value, its second
''' character H or V selects the orientation, and its last digit 1 to 3 picks one of three fixed
''' coordinates within that layer and orientation. The class has no fields: getters take their
''' result either from REG or from constants. No call order is needed, and nothing is cached between
''' property reads.
''' </summary>
Public Class CodedArea

  ''' <summary>
  ''' Returns one of the eighteen codes listed below, each made of a colour letter, then H or V,
  ''' then a digit from 1 to 3. The result is not stored anywhere, so two reads can give different
  ''' codes.
  ''' </summary>
  Private ReadOnly Property REG() As String

    Get
      ' A new Random is created on every read rather than kept in a field, so each read starts its
      ' own sequence.
      Dim randomGenerator As New Random()
      ' The upper bound of Next is exclusive, so index falls between 1 and 17; for example, index
      ' 1 gives RV1 and index 13 gives BV1.
      Dim index As Integer = randomGenerator.Next(1, 18)
      Select Case index
        Case 1
          Return "RV1"
        Case 2
          Return "RV2"
        Case 3
          Return "RV3"
        Case 4
          Return "RH1"
        Case 5
          Return "RH2"
        Case 6
          Return "RH3"
        Case 7
          Return "GV1"
        Case 8
          Return "GV2"
        Case 9
          Return "GV3"
        Case 10
          Return "GH1"
        Case 11
          Return "GH2"
        Case 12
          Return "GH3"
        Case 13
          Return "BV1"
        Case 14
          Return "BV2"
        Case 15
          Return "BV3"
        Case 16
          Return "BH1"
        Case 17
          Return "BH2"
        ' Catches every index not matched by cases 1 to 17.
        Case Else
          Return "BH3"
      End Select
    End Get
  End Property

  ''' <summary>
  ''' Maps the first character of REG to a layer: R to Red, B to Blue and G to Green.
  ''' </summary>
  Public ReadOnly Property lCN() As frmRegistration.eLayer
    Get
      ' Sets the enum's zero value as the result, which is returned if none of the three tests
      ' below matches.
      lCN = Nothing
      ' Each test calls REG again, so each of the three comparisons is made against a newly drawn
      ' code.
      If Left(REG, 1) = "R" Then
        Return frmRegistration.eLayer.Red
      ElseIf Left(REG, 1) = "B" Then
        Return frmRegistration.eLayer.Blue
      ElseIf Left(REG, 1) = "G" Then
        Return frmRegistration.eLayer.Green
      End If
    End Get
  End Property

  ''' <summary>
  ''' Any second character other than H, not only V, yields Vertical.
  ''' </summary>
  Public ReadOnly Property oCN() As frmRegistration.eOrientation
    Get
      If Mid(REG, 2, 1) = "H" Then
        Return frmRegistration.eOrientation.Horizontal
      Else
        Return frmRegistration.eOrientation.Vertical
      End If
    End Get
  End Property

  ''' <summary>
  ''' Constant value that does not depend on REG.
  ''' </summary>
  Public ReadOnly Property iCN() As Int16
    Get
      iCN = 40
    End Get
  End Property

  ''' <summary>
  ''' Picks a point from nine coordinates per layer: the first character chooses the layer block,
  ''' the second chooses the H or V branch, and the last chooses entry 1, 2 or 3. For GV2 this walks
  ''' to the G block, then the V branch, then entry 2, giving (154, 28).
  ''' </summary>
  Public ReadOnly Property pCN() As Point
    Get
      ' Point is a structure, so Nothing here means (0, 0). The branches below overwrite X and Y
      ' in place, and if no branch matches, (0, 0) is returned.
      pCN = Nothing
      If Left(REG, 1) = "B" Then
        ' Only H and V are tested, so any other second character leaves the point at (0, 0).
        If Mid(REG, 2, 1) = "H" Then
          ' Right(REG, 1) takes the last character, the digit; if that character is anything other
          ' than 1, 2 or 3, none of the three tests matches and X and Y stay at zero.
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pCN.X = 204
            pCN.Y = 299
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pCN.X = 135
            pCN.Y = 175
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pCN.X = 49
            pCN.Y = 71
          End If
        ElseIf Mid(REG, 2, 1) = "V" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pCN.X = 196
            pCN.Y = 56
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pCN.X = 118
            pCN.Y = 89
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pCN.X = 56
            pCN.Y = 195
          End If
        End If
      ElseIf Left(REG, 1) = "G" Then
        If Mid(REG, 2, 1) = "H" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pCN.X = 107
            pCN.Y = 197
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pCN.X = 191
            pCN.Y = 103
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pCN.X = 57
            pCN.Y = 45
          End If
        ElseIf Mid(REG, 2, 1) = "V" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pCN.X = 200
            pCN.Y = 38
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pCN.X = 154
            pCN.Y = 28
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pCN.X = 76
            pCN.Y = 67
          End If
        End If
      ElseIf Left(REG, 1) = "R" Then
        If Mid(REG, 2, 1) = "H" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pCN.X = 103
            pCN.Y = 77
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pCN.X = 58
            pCN.Y = 62
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pCN.X = 52
            pCN.Y = 140
          End If
        ElseIf Mid(REG, 2, 1) = "V" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pCN.X = 26
            pCN.Y = 214
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pCN.X = 84
            pCN.Y = 271
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pCN.X = 181
            pCN.Y = 250
          End If
        End If
      End If

    End Get
  End Property


  ''' <summary>
  ''' Uses the same mapping as lCN, turning R, B or G into Red, Blue or Green, with the zero value
  ''' as fallback.
  ''' </summary>
  Public ReadOnly Property lEM() As frmRegistration.eLayer
    Get
      ' Returned as is when REG yields no R, B or G on any of the three reads below.
      lEM = Nothing
      If Left(REG, 1) = "R" Then
        Return frmRegistration.eLayer.Red
      ElseIf Left(REG, 1) = "B" Then
        Return frmRegistration.eLayer.Blue
      ElseIf Left(REG, 1) = "G" Then
        Return frmRegistration.eLayer.Green
      End If
    End Get
  End Property

  ''' <summary>
  ''' Uses the same rule as oCN: H yields Horizontal and every other character yields Vertical.
  ''' </summary>
  Public ReadOnly Property oEM() As frmRegistration.eOrientation
    Get
      If Mid(REG, 2, 1) = "H" Then
        Return frmRegistration.eOrientation.Horizontal
      Else
        Return frmRegistration.eOrientation.Vertical
      End If
    End Get
  End Property

  ''' <summary>
  ''' Constant 40, the same value as iCN, independent of the drawn code.
  ''' </summary>
  Public ReadOnly Property iEM() As Int16
    Get
      iEM = 40
    End Get
  End Property

  ''' <summary>
  ''' Uses the same layer, orientation and digit lookup as pCN, but with its own eighteen
  ''' coordinates. For RH3 it yields (220, 59), and the default (0, 0) remains when no branch
  ''' matches.
  ''' </summary>
  Public ReadOnly Property pEM() As Point
    Get
      pEM = Nothing
      ' Each nested test reads REG afresh, so the layer, orientation and digit checks may each see
      ' a different code.
      If Left(REG, 1) = "B" Then
        If Mid(REG, 2, 1) = "H" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pEM.X = 73
            pEM.Y = 326
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pEM.X = 134
            pEM.Y = 246
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pEM.X = 188
            pEM.Y = 353
          End If
        ElseIf Mid(REG, 2, 1) = "V" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pEM.X = 217
            pEM.Y = 235
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pEM.X = 233
            pEM.Y = 124
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pEM.X = 243
            pEM.Y = 55
          End If
        End If
      ElseIf Left(REG, 1) = "G" Then
        If Mid(REG, 2, 1) = "H" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pEM.X = 24
            pEM.Y = 88
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pEM.X = 22
            pEM.Y = 191
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pEM.X = 21
            pEM.Y = 251
          End If
        ElseIf Mid(REG, 2, 1) = "V" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pEM.X = 30
            pEM.Y = 347
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pEM.X = 194
            pEM.Y = 313
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pEM.X = 259
            pEM.Y = 304
          End If
        End If
      ElseIf Left(REG, 1) = "R" Then
        If Mid(REG, 2, 1) = "H" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pEM.X = 217
            pEM.Y = 209
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pEM.X = 229
            pEM.Y = 137
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pEM.X = 220
            pEM.Y = 59
          End If
        ElseIf Mid(REG, 2, 1) = "V" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pEM.X = 181
            pEM.Y = 87
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pEM.X = 108
            pEM.Y = 181
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pEM.X = 52
            pEM.Y = 174
          End If
        End If
      End If
    End Get
  End Property

  ''' <summary>
  ''' Uses the same R, B and G to Red, Blue and Green mapping as the other layer getters, with the
  ''' zero value as fallback.
  ''' </summary>
  Public ReadOnly Property lSN() As frmRegistration.eLayer
    Get
      lSN = Nothing
      If Left(REG, 1) = "R" Then
        Return frmRegistration.eLayer.Red
      ElseIf Left(REG, 1) = "B" Then
        Return frmRegistration.eLayer.Blue
      ElseIf Left(REG, 1) = "G" Then
        Return frmRegistration.eLayer.Green
      End If
    End Get
  End Property

  ''' <summary>
  ''' Unlike the other orientation getters, this one returns the Flat_ members: Flat_Horizontal for
  ''' H and Flat_Vertical for any other character.
  ''' </summary>
  Public ReadOnly Property oSN() As frmRegistration.eOrientation
    Get
      If Mid(REG, 2, 1) = "H" Then
        Return frmRegistration.eOrientation.Flat_Horizontal
      Else
        Return frmRegistration.eOrientation.Flat_Vertical
      End If
    End Get
  End Property

  ''' <summary>
  ''' Reads oSN, which draws its own code, so the result is 19 when that draw has H in second place
  ''' and 2 otherwise.
  ''' </summary>
  Public ReadOnly Property iSN() As Int16
    Get
      ' Compares against Flat_Horizontal because oSN returns only the Flat_ members, never the
      ' plain Horizontal.
      If oSN = frmRegistration.eOrientation.Flat_Horizontal Then
        iSN = 19
      Else
        iSN = 2
      End If
    End Get
  End Property

  ''' <summary>
  ''' Uses the same three-level lookup as pCN with its own table. For example, BV3 yields (117, 44),
  ''' and an unmatched path leaves (0, 0).
  ''' </summary>
  Public ReadOnly Property pSN() As Point
    Get
      pSN = Nothing
      If Left(REG, 1) = "B" Then
        If Mid(REG, 2, 1) = "H" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pSN.X = 44
            pSN.Y = 372
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pSN.X = 141
            pSN.Y = 355
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pSN.X = 152
            pSN.Y = 302
          End If
        ElseIf Mid(REG, 2, 1) = "V" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pSN.X = 85
            pSN.Y = 287
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pSN.X = 148
            pSN.Y = 127
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pSN.X = 117
            pSN.Y = 44
          End If
        End If
      ElseIf Left(REG, 1) = "G" Then
        If Mid(REG, 2, 1) = "H" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pSN.X = 208
            pSN.Y = 255
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pSN.X = 217
            pSN.Y = 211
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pSN.X = 102
            pSN.Y = 236
          End If
        ElseIf Mid(REG, 2, 1) = "V" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pSN.X = 99
            pSN.Y = 294
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pSN.X = 232
            pSN.Y = 36
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pSN.X = 249
            pSN.Y = 79
          End If
        End If
      ElseIf Left(REG, 1) = "R" Then
        If Mid(REG, 2, 1) = "H" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pSN.X = 86
            pSN.Y = 363
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pSN.X = 56
            pSN.Y = 305
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pSN.X = 144
            pSN.Y = 152
          End If
        ElseIf Mid(REG, 2, 1) = "V" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pSN.X = 50
            pSN.Y = 100
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pSN.X = 181
            pSN.Y = 38
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pSN.X = 213
            pSN.Y = 164
          End If
        End If
      End If
    End Get
  End Property

  ''' <summary>
  ''' Uses the same first-character mapping to Red, Blue or Green as the other layer getters, with
  ''' the zero value as fallback.
  ''' </summary>
  Public ReadOnly Property lRT() As frmRegistration.eLayer
    Get
      lRT = Nothing
      If Left(REG, 1) = "R" Then
        Return frmRegistration.eLayer.Red
      ElseIf Left(REG, 1) = "B" Then
        Return frmRegistration.eLayer.Blue
      ElseIf Left(REG, 1) = "G" Then
        Return frmRegistration.eLayer.Green
      End If
    End Get
  End Property

  ''' <summary>
  ''' Returns the plain Horizontal or Vertical members, as oCN and oEM do, not the Flat_ ones used
  ''' by oSN.
  ''' </summary>
  Public ReadOnly Property oRT() As frmRegistration.eOrientation
    Get
      If Mid(REG, 2, 1) = "H" Then
        Return frmRegistration.eOrientation.Horizontal
      Else
        Return frmRegistration.eOrientation.Vertical
      End If
    End Get
  End Property

  ''' <summary>
  ''' Constant 6, unlike the 40 used by iCN and iEM; it does not depend on REG.
  ''' </summary>
  Public ReadOnly Property iRT() As Int16
    Get
      iRT = 6
    End Get
  End Property

  ''' <summary>
  ''' Uses the same lookup pattern as pCN with its own eighteen coordinates. For example, GH1 goes
  ''' to the G block, the H branch and entry 1, giving (259, 197).
  ''' </summary>
  Public ReadOnly Property pRT() As Point
    Get
      ' Starts at (0, 0), which is returned if REG gives no matching layer, orientation or digit
      ' along the path.
      pRT = Nothing
      If Left(REG, 1) = "B" Then
        If Mid(REG, 2, 1) = "H" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pRT.X = 157
            pRT.Y = 33
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pRT.X = 53
            pRT.Y = 26
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pRT.X = 29
            pRT.Y = 112
          End If
        ElseIf Mid(REG, 2, 1) = "V" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pRT.X = 72
            pRT.Y = 155
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pRT.X = 88
            pRT.Y = 243
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pRT.X = 34
            pRT.Y = 279
          End If
        End If
      ElseIf Left(REG, 1) = "G" Then
        If Mid(REG, 2, 1) = "H" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pRT.X = 259
            pRT.Y = 197
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pRT.X = 232
            pRT.Y = 148
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pRT.X = 183
            pRT.Y = 134
          End If
        ElseIf Mid(REG, 2, 1) = "V" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pRT.X = 82
            pRT.Y = 132
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pRT.X = 37
            pRT.Y = 142
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pRT.X = 171
            pRT.Y = 163
          End If
        End If
      ElseIf Left(REG, 1) = "R" Then
        If Mid(REG, 2, 1) = "H" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pRT.X = 31
            pRT.Y = 342
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pRT.X = 165
            pRT.Y = 337
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pRT.X = 226
            pRT.Y = 294
          End If
        ElseIf Mid(REG, 2, 1) = "V" Then
          If Microsoft.VisualBasic.Right(REG, 1) = "1" Then
            pRT.X = 129
            pRT.Y = 286
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "2" Then
            pRT.X = 86
            pRT.Y = 234
          ElseIf Microsoft.VisualBasic.Right(REG, 1) = "3" Then
            pRT.X = 221
            pRT.Y = 344
          End If
        End If
      End If
    End Get
  End Property
End Class
