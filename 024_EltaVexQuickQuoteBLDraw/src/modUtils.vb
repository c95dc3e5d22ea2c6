#Region "Imports"

Imports System.Text
Imports System.Runtime.InteropServices
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities

#End Region

Friend Partial Module modUtils
    Public Const tol As Double = 0.05

    Private Const kmsModuleName As String = "modUtils."

    'Gets a shortened version of a long file name
    Public Declare Unicode Function GetShortPathName% Lib "kernel32.dll" Alias "GetShortPathNameW" (ByVal longPath$, <MarshalAs(UnmanagedType.LPTStr)> ByVal ShortPath As System.Text.StringBuilder, <MarshalAs(UnmanagedType.U4)> ByVal bufferSize%)

    'used to force a specific door, not the generic door "catalog"
    Public IsSpecificCatalogCheckRequired As Boolean = False

    Private Declare Function PathFileExists Lib "shlwapi.dll" Alias "PathFileExistsA" (ByVal pszPath As String) As Long
    Private Declare Function PathIsDirectory Lib "shlwapi.dll" Alias "PathIsDirectoryA" (ByVal pszPath As String) As Long

#Region "Global Constants"

    Private m_adjustedYCoord As Double = 0.0

#End Region

#Region "Conversions"

    ''' <summary>
    '''     Returns the X (horizontal) position of the Bar
    ''' </summary>
    ''' <remarks>
    '''     Get X position of bar
    ''' </remarks>
    Public Function CenterXPosBar(ByVal nBarIndex As Integer) As Double
        Dim solid As DxfSolid

        ' A missing solid returns 0, which cannot be told apart from a bar centred at X = 0.
        solid = GetSolidEntity(nBarIndex)
        If solid Is Nothing Then
            Return 0
        End If

        Dim point1 As Double = solid.Points(0).X
        Dim point2 As Double = solid.Points(1).X
        ' The first two corners can share an X when they form a vertical edge, so the later
        ' corners are tried to get the far side. If all four match, that X itself is returned.
        If point1 = point2 Then
            point2 = solid.Points(2).X
        End If
        If point1 = point2 Then
            point2 = solid.Points(3).X
        End If

        Return (point1 + point2) / 2
    End Function

    ''' <summary>
    '''     Returns the Y (vertical) position of the Bar
    ''' </summary>
    ''' <remarks>
    '''     Get Y position of bar
    ''' </remarks>
    Public Function CenterYPosBar(ByVal nBarIndex As Integer) As Double
        Dim solid As DxfSolid

        solid = GetSolidEntity(nBarIndex)
        If solid Is Nothing Then
            Return 0
        End If

        Dim point1 As Double = solid.Points(0).Y
        Dim point2 As Double = solid.Points(1).Y
        ' The first two corners can share a Y when they form a horizontal edge, so the later
        ' corners are tried. If all four match, that Y itself is returned.
        If point1 = point2 Then
            point2 = solid.Points(2).Y
        End If
        If point1 = point2 Then
            point2 = solid.Points(3).Y
        End If

        Return (point1 + point2) / 2
    End Function

    ''' <summary>
    '''     Converts a String to a Double
    ''' </summary>
    ''' <param name="sTemp">The string to convert</param>
    ''' <returns>Double</returns>
    ''' <remarks>
    '''     Need to Convert sTemp from a string.
    '''     Need to handle values entered as #/# or #.#
    '''     1. nPos = InStr(1, sTemp, " ") if space then value = Val(var) done.
    '''     2. elseif nPos2 = InStr(1, sTemp, ".") if decimal then value = Val(var) done.
    '''     3. elseif nPos3 = InStr(1, sTemp, "/") numerator = val(left(var, nPos3-1)) denominator=val(mid(var,nPos3 + 1, len(var)-(nPos3 +1)) done.
    ''' </remarks>
    Public Function STRConvert(ByVal sTemp As String) As Double
        On Error GoTo ERROR_HANDLER

        Dim nDenominator As Double
        Dim nNumerator As Double
        Dim nDivisor As Double

        sTemp = Trim(sTemp)
        If Len(sTemp) <= 0 Then
            ' A blank or empty string returns the default 0.
            Return STRConvert
        End If

        Dim nPos1 As Integer = InStr(1, sTemp, " ")
        Dim nPos2 As Integer = InStr(1, sTemp, ".")
        Dim nPos3 As Integer = InStr(1, sTemp, "/")
        'Handle simple numerical entries
        If (nPos1 = 0 And nPos3 = 0) Or nPos2 > 0 Then
            ' Any text with a decimal point goes straight to Val, e.g. "12.5" gives 12.5.
            Return Val(sTemp)
        End If


        'Break up the string
        If nPos1 > 1 And nPos2 = 0 And nPos3 = 0 Then
            ' With a space and no slash, Mid gets length 0, so the fraction part is empty and "5
            ' 3" gives 5.
            nNumerator = Val(Mid(sTemp, 1, nPos1))
            nDenominator = Math.Abs(Val(Mid(sTemp, nPos1 + 1, nPos3))) 'allow negative fractional amounts
            nDivisor = Val(Mid(sTemp, nPos3 + 1))
            If nDenominator > 0 And nDivisor > 0 Then
                Return nNumerator + nDenominator / nDivisor
            Else
                Return nNumerator
            End If
        ElseIf nPos1 > 1 And nPos2 = 0 And nPos3 > 0 Then
            nNumerator = Val(Mid(sTemp, 1, nPos1))
            ' Val ignores blanks, so the " - " separator written by ConvertStringCoords reaches
            ' Val as a minus sign. Abs keeps the fraction added: "12 - 3/8" gives 12 + 3/8 =
            ' 12.375.
            nDenominator = Math.Abs(Val(Mid(sTemp, nPos1 + 1, nPos3))) 'allow negative fractional amounts

            nDivisor = Val(Mid(sTemp, nPos3 + 1))
            If nDenominator > 0 And nDivisor > 0 Then
                Return nNumerator + nDenominator / nDivisor
            Else
                Return nNumerator
            End If
        ElseIf nPos1 = 0 And nPos2 = 0 And nPos3 > 1 Then
            ' nNumerator stays at its default 0 here, so "3/8" gives 0.375.
            nDenominator = Math.Abs(Val(Mid(sTemp, 1, nPos3))) 'allow negative fractional amounts
            nDivisor = Val(Mid(sTemp, nPos3 + 1))

            ' A zero or missing divisor returns the whole part instead of dividing, so "3/0" gives
            ' 0.
            If nDenominator > 0 And nDivisor > 0 Then
                Return nNumerator + nDenominator / nDivisor
            Else
                Return nNumerator
            End If
        End If

        ' Other shapes, such as a leading slash in "/8", return 0.
        Return STRConvert

ERROR_HANDLER:
        Dim sSource As String = Err.Source
        ' Errors from BLDraw are relabelled with this routine's name before being raised again to
        ' the caller.
        If sSource = "BLDraw" Then
            sSource = kmsModuleName & "STRConvert]"
        End If

        Err.Raise(Err.Number, sSource, Err.Description)
        Return STRConvert
    End Function


    ''' <summary>
    '''     performs a less than or equal comparison on Double using the passed tolerance.
    ''' </summary>
    ''' <param name="dpnt">the variable to test</param>
    ''' <param name="dTest">the value to test against</param>
    ''' <returns>boolean</returns>
    ''' <remarks></remarks>
    Public Function CompareLE(ByVal dpnt As Double, ByVal dTest As Double, ByVal dTOL As Double) As Boolean
        If dpnt <= dTest + dTOL Then
            CompareLE = True
        Else
            CompareLE = False
        End If
    End Function

    ''' <summary>
    '''     performs a greater than or equal comparison on Double using the passed tolerance.
    ''' </summary>
    ''' <param name="dpnt">the variable to test</param>
    ''' <param name="dTest">the value to test against</param>
    ''' <returns>boolean</returns>
    ''' <remarks></remarks>
    Public Function CompareGE(ByVal dpnt As Double, ByVal dTest As Double, ByVal dTOL As Double) As Boolean
        If dpnt >= dTest - dTOL Then
            CompareGE = True
        Else
            CompareGE = False
        End If
    End Function

    ''' <summary>
    '''     performs an equals comparison on Double using the passed tolerance.
    ''' </summary>
    ''' <param name="dpnt">the variable to test</param>
    ''' <param name="dTest">the value to test against</param>
    ''' <returns>boolean</returns>
    ''' <remarks></remarks>
    Public Function CompareEQ(ByVal dpnt As Double, ByVal dTest As Double, Optional ByVal dTOL As Double = 0.05) As Boolean
        ' Both ends of the band are inclusive, e.g. CompareEQ(9.97, 10, 0.05) is True. A negative
        ' dTOL makes this always False.
        If dpnt >= dTest - dTOL And dpnt <= dTest + dTOL Then
            CompareEQ = True
        Else
            CompareEQ = False
        End If
    End Function
#End Region

#Region "String Tables"

    ''' <summary>
    '''     Possibly obsolete; we can directly lookup values now using the tables
    ''' </summary>
    ''' <param name="dCoords"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConvertStringCoords(ByVal dCoords As Double) As String

        Dim nNumerator As Integer
        Dim nDenominator As Integer
        Dim nSpaces As Integer
        Dim nDash As Integer
        Dim nDivisor As Integer
        Dim nTemp As Double
        Dim nFraction As Double
        Dim nSlash As Integer
        Dim sTemp As String
        Dim sFraction As String = Nothing
        Dim sWholeNumber As String
        Dim sFinalString As String
        Dim nIndex As Integer

        sWholeNumber = Nothing
        sFinalString = Nothing
        sTemp = Nothing

        '~~~>make sure that someone didn't send in a null value
        ' Invariant culture and no exponent form, so the text always has a period as its decimal separator.
        sTemp = dCoords.ToString("0.###############", Globalization.CultureInfo.InvariantCulture).Trim

        '~~~>validate that the string is valid
        For nIndex = 1 To Len(sTemp)
            ' The For limit is fixed on entry, so this exit stops Mid reading past the end once
            ' spaces have been removed.
            If nIndex > Len(sTemp) Then
                Exit For
            End If
            Select Case Asc(Mid(sTemp, nIndex, 1))
                Case 32 '~~~>deal with spaces
                    nSpaces = nSpaces + 1
                    If nSpaces > 1 Then
                        ' Only the first space is kept. The index steps back so the shifted
                        ' character is checked.
                        sTemp = Left(sTemp, nIndex - 1) & Right(sTemp, Len(sTemp) - nIndex)
                        nIndex = nIndex - 1
                    End If
                Case 45, 46, 47 To 57 '~~~>characters valid for string to num conversion
                Case Else
                    Return "Error: Calculation contains non-numeric characters"
            End Select
        Next

        ' A leading minus sign counts as a dash, so a negative value with no slash returns the
        ' fractional-part error.
        nDash = InStr(1, sTemp, "-")
        nSlash = InStr(1, sTemp, "/")
        nSpaces = InStr(1, sTemp, " ")

        If nDash = 0 AndAlso nSlash > 0 AndAlso nSpaces = 0 Then
            Return "Error: Can't decipher numerator from whole number."

        ElseIf (nDash > 0 AndAlso nSlash = 0) OrElse (nSpaces > 0 AndAlso nSlash = 0) Then
            Return "Error: Can't determine fractional part of calculation."
        End If

        '~~~>quick process if is a whole number or mixed number
        If nDash = 0 AndAlso nSlash = 0 AndAlso nSpaces = 0 Then
            nTemp = Val(sTemp)
            ' Adding about half a sixteenth before truncating rounds to the nearest sixteenth. For
            ' 12.4: (0.4 + 0.0312) * 16 = 6.899, giving 6/16.
            nFraction = nTemp - Int(nTemp) '.25
            nTemp = Int(nTemp)
            nFraction = nFraction + 0.0312
            nFraction = nFraction * 16
            nFraction = Int(nFraction)
        Else
            If nDash > 0 Then
                sWholeNumber = Left(sTemp, nDash - 1)
                nTemp = Val(sWholeNumber)
                sWholeNumber = Mid(sTemp, nDash + 1, nSlash - nDash - 1)
                nNumerator = Val(sWholeNumber)
            ElseIf nSpaces > 0 Then
                sWholeNumber = Left(sTemp, nSpaces - 1)
                nTemp = Val(sWholeNumber)
                sWholeNumber = Mid(sTemp, nSpaces + 1, nSlash - nSpaces - 1)
                nNumerator = Val(sWholeNumber)
            End If
            sFraction = Right(sTemp, Len(sTemp) - nSlash)
            nDenominator = Val(sFraction)
            If nNumerator = 0 Then
                Return "Error: Missing or bad numerator."
            ElseIf nDenominator = 0 Then
                Return "Error: Missing or bad denominator."
            End If

            nFraction = (nNumerator / nDenominator)
            ' An improper fraction carries into the whole part, e.g. 19/16 becomes 1 + 3/16.
            If nFraction > 1 Then
                nTemp = nTemp + Int(nFraction)
                nFraction = nFraction - Int(nFraction)
            End If

            '.25 + .0312 = .2812
            nFraction = nFraction + 0.0313
            nFraction = nFraction * 16
            nFraction = Int(nFraction)
        End If
        ' Sixteenths are reduced to lowest terms, e.g. 6 becomes " - 3/8". A count of 16 rolls
        ' over into the next whole number.
        Select Case nFraction
            Case 0
                sFraction = ""
            Case 1, 3, 5, 7, 9, 11, 13, 15
                sFraction = " - " & nFraction & "/16"
            Case 2, 6, 10, 14
                sFraction = " - " & nFraction / 2 & "/8"
            Case 4, 12
                sFraction = " - " & nFraction / 4 & "/4"
            Case 8
                sFraction = " - " & nFraction / 8 & "/2"
            Case 16
                sFraction = ""
                nTemp = nTemp + 1
        End Select
        ' The "###" format prints 0 as empty, so a value under one starts with " - ".
        sFinalString = Format(nTemp, "###") & sFraction
        'We only need to find the first one so I'll search for the dash to reduce cycle time.
        nDash = InStr(sFinalString, "-")
        ' The dash is at position 2 only when the whole part is empty. Dropping two characters
        ' leaves " 1/2", which STRConvert trims.
        Select Case nDash
            Case 0, 3
                ConvertStringCoords = sFinalString
            Case 2
                ConvertStringCoords = Right(sFinalString, Len(sFinalString) - nDash)
            Case Else
                ConvertStringCoords = sFinalString
        End Select
        ' Values that round to zero, e.g. 0.01, leave an empty string here.
        If ConvertStringCoords = "" Then ConvertStringCoords = "0"
    End Function

    ''' <summary>
    ''' Rounds to the nearest sixteenth through text, e.g. 12.4 gives 12.375, 0.5 gives 0.5 and
    ''' 12.98 gives 13. Every error message starts with a letter, so STRConvert turns it into 0.
    ''' </summary>
    Public Function SnapCoords(ByVal dCoords As Double) As Double

        Dim sX As String

        sX = ConvertStringCoords(dCoords)
        SnapCoords = STRConvert(sX)

    End Function

#End Region

End Module
