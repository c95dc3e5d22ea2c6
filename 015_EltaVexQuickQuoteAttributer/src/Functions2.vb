Option Compare Text

Imports EltaVex.QuickQuote.Interfaces

Module Functions2
  Private Const kmsModuleName As String = "Functions2."

  'Purpose: Pads a string to a particular length (iiTotalWidth) all on the right using a character
  'Restrictions: The isStringToPad may be passed a null or empty string
  Public Function PadRightString(ByVal isStringToPad As String, ByVal iiTotalWidth As Integer, Optional ByVal icPaddingChar As Char = " "c) As String
    ' Nothing or empty gives iiTotalWidth padding characters. A longer input comes back whole and
    ' is never cut short. A negative width raises an error in either branch.
    On Error GoTo ErrorHandler
    If String.IsNullOrEmpty(isStringToPad) Then
      PadRightString = New String(icPaddingChar, iiTotalWidth)
    Else
      PadRightString = isStringToPad.PadRight(iiTotalWidth, icPaddingChar)
    End If
    Exit Function
ErrorHandler:
    ' When ErrMustStop is true, Resume runs the failing statement again. Otherwise the error goes
    ' to ErrorIn along with the arguments.
    If EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrMustStop() Then Resume
    EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("Functions2.PadRightString(isStringToPad,iiTotalWidth,icPaddingChar)", New Object() {isStringToPad, iiTotalWidth, icPaddingChar}, EltaVex.QuickQuote.HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  'Purpose: Pads a string to a particular length (iiTotalWidth) all on the left using a character
  'Restrictions: The isStringToPad may be passed a null or empty string
  Public Function PadLeftString(ByVal isStringToPad As String, ByVal iiTotalWidth As Integer, Optional ByVal icPaddingChar As Char = " "c) As String
    On Error GoTo ErrorHandler
    If String.IsNullOrEmpty(isStringToPad) Then
      PadLeftString = New String(icPaddingChar, iiTotalWidth)
    Else
      PadLeftString = isStringToPad.PadLeft(iiTotalWidth, icPaddingChar)
    End If
    Exit Function
ErrorHandler:
    If EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrMustStop() Then Resume
    EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("Functions2.PadLeftString(isStringToPad,iiTotalWidth,icPaddingChar)", New Object() {isStringToPad, iiTotalWidth, icPaddingChar}, EltaVex.QuickQuote.HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  'Purpose: Determines if a string is all the same 
  '   character passed in by the character specified.
  '   Also used for counting a string to be sure it is
  '   a particular length
  Public Function StringIsRepeatedCharacter(ByVal isStringToTest As String, ByVal iiCharsToCheck As Integer, ByVal icPassedInCharacter As Char) As Boolean
    ' Only the first iiCharsToCheck characters are tested and the rest are ignored. Len of Nothing
    ' is 0, so a count of zero or less returns True even for Nothing. A count longer than the
    ' string returns False. Example: "***AB" with 3 and '*' gives True.
    On Error GoTo ErrorHandler
    Dim Idx As Integer
    Dim IsRepeated As Boolean = False
    If iiCharsToCheck <= Len(isStringToTest) Then
      IsRepeated = True
      For Idx = 0 To iiCharsToCheck - 1
        If isStringToTest(Idx) <> icPassedInCharacter Then
          IsRepeated = False
          Exit For
        End If
      Next
    End If
    Return IsRepeated
ErrorHandler:
    If EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrMustStop() Then Resume
    EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("Functions2.StringIsRepeatedCharacter(isStringToTest,iiCharsToCheck,icPassedInCharacter)", New Object() {isStringToTest, iiCharsToCheck, icPassedInCharacter}, EltaVex.QuickQuote.HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

End Module
