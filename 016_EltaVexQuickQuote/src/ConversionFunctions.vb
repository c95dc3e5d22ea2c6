' Converts between numeric text and numbers. Measurement strings such as feet-inches with
' fractions are parsed to doubles, doubles are rounded to a fraction base and printed as mixed
' fractions, and integers move between decimal and bases 2 to 36. TryConvertValueToDecimalValue is
' the parser behind every string overload. RoundDecimalToFractionalValue is the rounding step
' shared by the fraction formatter and the rounding functions, and it uses 32 whenever the base is
' zero or negative. The module also maps operator symbols and value sources onto Attributer
' enumerations, and reads ISO date strings, using shared fixed cultures and one base-36 digit
' table.
Option Compare Text

Imports System.Globalization
Imports System.Text

Public Module ConversionFunctions

    ''' <summary>
    ''' Digit characters indexed by their value, so BASE36_DIGITS(11) is "B" and IndexOf maps a
    ''' character back to its value; a base below 36 uses a prefix of this string.
    ''' </summary>
    Private Const BASE36_DIGITS As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"

    ''' <summary>
    ''' Created with useUserOverride False, so changed regional settings on the machine do not alter
    ''' parsing or formatting through these cultures; StandardCultureInfo gives the fixed "."
    ''' decimal text that ConvertDecimalPartsToFraction splits on.
    ''' </summary>
    Public ReadOnly StandardCultureInfo As New CultureInfo("en-US", False)
    Public ReadOnly FrenchCanadianCultureInfo As New CultureInfo("fr-CA", False)
    Public ReadOnly FrenchFranceCultureInfo As New CultureInfo("fr-FR", False)

    Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Returns 0 both for empty text and for text that fails to parse, so callers that must tell
    ''' the two apart use TryConvertValueToDecimalValue instead.
    ''' </summary>
    Public Function ConvertValueToDecimalValue(ByVal value As String) As Double
        Dim result As Double = 0
        TryConvertValueToDecimalValue(value, result)
        Return result
    End Function

    ''' <summary>
    ''' Parses a length in inches, trying ordinary numbers first and the feet-inches-fraction shapes
    ''' last; result is reset to 0 at the start, and a False return can still leave a partial sum in
    ''' result when a later part fails after feet were added.
    ''' </summary>
    Public Function TryConvertValueToDecimalValue(ByVal s As String, ByRef result As Double) As Boolean
        Dim success As Boolean
        ' Trim turns Nothing into an empty string, so a null argument returns True with result 0.
        Dim text As String = Trim(s)
        success = True
        result = 0

        ' Treat inch marks as spaces and collapse repeated spaces
        text = text.Replace(""""c, " "c)
        ' Collapsing runs of spaces keeps the single-space positions used below reliable: "5  1/2"
        ' becomes "5 1/2", so spacePos and slashPos bracket the numerator.
        text = CompressRepeatedSpaces(text)

        ' Order matters: empty text, then the current culture, then en-US with NumberStyles.Any,
        ' so "1.5" still parses under a culture whose decimal separator is a comma, and "-5" is
        ' read as a negative number here before its dash could be taken as a feet separator.
        If String.IsNullOrEmpty(text) Then
            ' Nothing to convert
        ElseIf String.Equals(text, "-1.#IND", StringComparison.OrdinalIgnoreCase) Then
            ' This literal is refused outright, returning False with result 0.
            success = False
        ElseIf Double.TryParse(text, result) Then
            ' Plain number in the current culture
        ElseIf Double.TryParse(text, NumberStyles.Any, StandardCultureInfo, result) Then
            ' Plain number in the standard culture
        Else
            ' Parse feet-inches and fractions, e.g. "5-6 1/2" or "6 1/2" or "1/2"
            Dim denominatorText As String
            Dim feetText As String = String.Empty
            Dim inchText As String = String.Empty
            Dim numeratorText As String = String.Empty
            denominatorText = String.Empty
            Dim slashPos As Integer
            ' Only the first space, slash and dash are located, and their relative order selects
            ' the shape: for "5-6 1/2" dash=1, space=3 and slash=5 give 5 feet, 6 inches and 1/2,
            ' so 60 + 6 + 0.5 = 66.5.
            Dim spacePos As Integer = text.IndexOf(" "c)
            slashPos = text.IndexOf("/"c)
            Dim dashPos As Integer = text.IndexOf("-"c)

            ' Text with no separators at all, or with a slash only at index 0 such as "/2", fails
            ' here.
            If spacePos < 0 AndAlso slashPos <= 0 AndAlso dashPos < 0 Then
                success = False
            ElseIf dashPos < 0 AndAlso slashPos > 0 Then
                ' "6 1/2" takes the first branch (6 + 0.5 = 6.5); a bare "1/2" takes the second,
                ' with whole inches "0", giving 0.5.
                If spacePos > 0 AndAlso slashPos > spacePos Then
                    inchText = text.Substring(0, spacePos)
                    numeratorText = text.Substring(spacePos + 1, slashPos - spacePos - 1)
                    denominatorText = text.Substring(slashPos + 1)
                Else
                    inchText = "0"
                    numeratorText = text.Substring(0, slashPos)
                    denominatorText = text.Substring(slashPos + 1)
                End If
            ElseIf dashPos > 0 Then
                ' Feet with a fraction need the order dash, space, slash; "5-6" alone falls to the
                ' else branch as 5 feet 6 inches = 66, while "5-6.5" leaves "6.5" as inch text,
                ' which fails the Integer parse below.
                If spacePos > 0 AndAlso slashPos > 0 AndAlso slashPos > spacePos AndAlso spacePos > dashPos Then
                    feetText = text.Substring(0, dashPos)
                    inchText = text.Substring(dashPos + 1, spacePos - dashPos - 1)
                    numeratorText = text.Substring(spacePos + 1, slashPos - spacePos - 1)
                    denominatorText = text.Substring(slashPos + 1)
                Else
                    feetText = text.Substring(0, dashPos)
                    inchText = text.Substring(dashPos + 1)
                End If
            Else
                ' A dash at index 0, as in "-5 1/2", lands here and fails; negative values are
                ' accepted only as plain numbers above.
                success = False
            End If

            If success Then
                Dim denominator, feet As Integer
                ' An empty or whitespace part adds nothing and is allowed; any other part that is
                ' not a whole number sets success False, but the remaining parts are still added.
                If Integer.TryParse(feetText, feet) Then
                    result = result + feet * 12
                ElseIf Not String.IsNullOrWhiteSpace(feetText) Then
                    success = False
                End If

                Dim inches As Integer
                If Integer.TryParse(inchText, inches) Then
                    result = result + inches
                ElseIf Not String.IsNullOrWhiteSpace(inchText) Then
                    success = False
                End If

                Dim numerator As Integer
                ' Fraction text that does not parse, or a zero denominator, adds nothing without
                ' failing the conversion; Integer / Integer yields a Double in Visual Basic, so
                ' 1/2 adds 0.5 rather than 0.
                If Integer.TryParse(numeratorText, numerator) AndAlso Integer.TryParse(denominatorText, denominator) AndAlso denominator <> 0 Then
                    result = result + numerator / denominator
                End If
            End If
        End If

        Return success
    End Function

    ''' <summary>
    ''' Reads exactly four digits as feet then inches: "0506" gives 12 * 5 + 6 = 66. Any other
    ''' length, non-numeric text, or a value of zero or below returns 0; the last two digits are not
    ''' checked against 12, so "0515" gives 75.
    ''' </summary>
    Public Function ConvertFFNNToNN(ByVal ffnn As String) As Integer
        Dim value As Integer = 0
        If ffnn IsNot Nothing AndAlso ffnn.Length = 4 Then
            If Integer.TryParse(ffnn, value) AndAlso value > 0 Then
                Return 12 * (value \ 100) + value Mod 100
            End If
        End If
        Return 0
    End Function

    ''' <summary>
    ''' ToString() uses the current thread culture, so the decimal separator in the returned text
    ''' follows that culture.
    ''' </summary>
    Public Function ConvertValueToDecimal(ByVal value As String) As String
        Return ConvertValueToDecimalValue(value).ToString()
    End Function

    ''' <summary>
    ''' Base 0 is replaced by 32 further down, so this default output is rounded to the nearest
    ''' 1/32.
    ''' </summary>
    Public Function ConvertValueToFraction(ByVal value As Double) As String
        Return ConvertValueToFraction(value, 0, False)
    End Function

    Public Function ConvertValueToFraction(ByVal value As Double, ByVal base As Integer) As String
        Return ConvertValueToFraction(value, base, False)
    End Function

    ''' <summary>
    ''' Splits a non-negative value into whole and fractional parts and hands them to
    ''' ConvertDecimalPartsToFraction; infinity and NaN both give "0". Example 2.75: whole 2,
    ''' fraction 0.75, which is 24/32 and reduces to "2 3/4".
    ''' </summary>
    Public Function ConvertValueToFraction(ByVal value As Double, ByVal base As Integer, ByVal roundUp As Boolean) As String
        Dim decimalValue, wholeValue As Double
        Select Case True
            Case Double.IsInfinity(value)
                Return "0"
            Case Double.IsNaN(value)
                Return "0"
        End Select
        ' Int rounds toward negative infinity, so a negative value is formatted from its
        ' magnitude with a leading minus sign: -1.25 gives "-1 1/4". A magnitude that rounds to
        ' 0 gives "0".
        If value < 0 Then
            Dim magnitudeText As String = ConvertValueToFraction(-value, base, roundUp)
            Return If(magnitudeText = "0", magnitudeText, "-" & magnitudeText)
        End If
        wholeValue = Int(value)
        decimalValue = value - wholeValue
        Return ConvertDecimalPartsToFraction(wholeValue, decimalValue, base, roundUp)
    End Function

    ''' <summary>
    ''' Mirrors the Double overload, but the Single is widened to Double before splitting, so its
    ''' binary error (0.1F reads as 0.100000001490116) is carried into the rounding step.
    ''' </summary>
    Public Function ConvertValueToFraction(ByVal value As Single, ByVal base As Integer, ByVal roundUp As Boolean) As String
        Dim decimalValue, wholeValue As Double
        Select Case True
            Case Single.IsInfinity(value)
                Return "0"
            Case Single.IsNaN(value)
                Return "0"
        End Select
        If value < 0 Then
            ' -value is still a Single, so this recursion re-enters this overload rather than the
            ' Double one.
            Dim magnitudeText As String = ConvertValueToFraction(-value, base, roundUp)
            Return If(magnitudeText = "0", magnitudeText, "-" & magnitudeText)
        End If
        wholeValue = Int(value)
        decimalValue = value - wholeValue
        Return ConvertDecimalPartsToFraction(wholeValue, decimalValue, base, roundUp)
    End Function

    ''' <summary>
    ''' Returns the rounded number as en-US text: 2.3 with the default base 32 gives "2.3125",
    ''' because 0.3 * 32 = 9.6 rounds to 10/32.
    ''' </summary>
    Public Function RoundDecimalToFactorDecimal(ByVal value As Double, Optional ByVal base As Integer = 0) As String
        Return RoundDecimalToFractionalValue(value, base, False).ToString(StandardCultureInfo)
    End Function

    Public Function ConvertValueToFraction(ByVal value As String) As String
        Return ConvertValueToFraction(value, 0, False)
    End Function

    Public Function ConvertValueToFraction(ByVal value As String, ByVal base As Integer) As String
        Return ConvertValueToFraction(value, base, False)
    End Function

    ''' <summary>
    ''' Text is parsed first, so unreadable text formats as "0".
    ''' </summary>
    Public Function ConvertValueToFraction(ByVal value As String, ByVal base As Integer, ByVal roundUp As Boolean) As String
        Return ConvertValueToFraction(ConvertValueToDecimalValue(value), base, roundUp)
    End Function

    ''' <summary>
    ''' Returns the input itself when no two adjacent spaces exist; otherwise it copies everything
    ''' before the first repeat, then each character that is not a space following a space, so "a
    ''' b" gives "a b".
    ''' </summary>
    Private Function CompressRepeatedSpaces(ByVal s As String) As String
        If s Is Nothing Then
            Return s
        End If

        Dim chars() As Char
        Dim firstRepeat As Integer = 0
        Dim destIndex As Integer
        Dim index As Integer

        ' Find the first pair of repeated spaces
        For index = 1 To s.Length - 1
            If s(index) = " "c AndAlso s(index - 1) = " "c Then
                firstRepeat = index
                Exit For
            End If
        Next

        If firstRepeat <= 0 Then
            Return s
        End If

        chars = New Char(s.Length - 1) {}
        destIndex = 0
        ' When this For loop ends, destIndex equals firstRepeat, the next free slot, because a
        ' Visual Basic For variable finishes one past its limit.
        For destIndex = 0 To firstRepeat - 1
            chars(destIndex) = s(destIndex)
        Next

        For index = firstRepeat + 1 To s.Length - 1
            If s(index) <> " "c OrElse s(index - 1) <> " "c Then
                chars(destIndex) = s(index)
                destIndex += 1
            End If
        Next

        Return New String(chars, 0, destIndex)
    End Function

    ''' <summary>
    ''' Prints the rounded fraction as en-US text, reads the digits after the point as a decimal
    ''' fraction and reduces it, giving "whole numerator/denominator"; 0.5 gives "0 1/2", since the
    ''' whole part is printed whenever a fraction remains.
    ''' </summary>
    Private Function ConvertDecimalPartsToFraction(ByVal wholeValue As Double, ByVal decimalValue As Double, ByVal base As Integer, ByVal roundUp As Boolean) As String
        Dim parts() As String
        Dim decimalText As String
        Dim convertedDecimal As Double
        Dim convertedWhole As Double = 0
        convertedDecimal = 0

        If base <= 0 Then
            base = 32
        End If

        RoundDecimalToFractionalValue(wholeValue, decimalValue, base, roundUp, convertedWhole, convertedDecimal)
        decimalText = convertedDecimal.ToString(StandardCultureInfo)

        Dim gcd, remainder, digits, denominator, numerator, temp As Integer
        parts = decimalText.Split("."c)
        ' No "." means the fraction rounded to 0 or to exactly 1, and both are folded into the
        ' whole part: 2.999 at base 32 is 31.97 units, which rounds up to 32/32 and prints "3".
        If parts.Length <> 2 Then
            Return (convertedWhole + convertedDecimal).ToString("#0")
        End If

        digits = parts(1).Length
        ' Keeping at most 8 digits holds 10 ^ digits within Integer range for the denominator.
        If digits > 8 Then
            digits = 8
            parts(1) = Left(parts(1), 8)
        End If

        denominator = CInt(Math.Pow(10, digits))
        numerator = CInt(parts(1))

        ' Greatest common divisor
        gcd = numerator
        remainder = denominator
        temp = 0
        ' Euclid's algorithm: for 75/100 the divisor steps through 100, 75 and 25 and stops at 25,
        ' so the fraction reduces to 3/4.
        Do While remainder <> 0
            temp = remainder
            remainder = gcd Mod remainder
            gcd = temp
        Loop

        Return convertedWhole.ToString("#0") & " " & (numerator / gcd).ToString("#0") & "/" & (denominator / gcd).ToString("#0")
    End Function

    ''' <summary>
    ''' Uses Fix, which truncates toward zero, so a negative value keeps a negative fraction: -2.3
    ''' splits into -2 and -0.3, which rounds to -10/32, giving -2.3125; with roundUp the remainder
    ''' moves it toward positive, giving -2.28125.
    ''' </summary>
    Public Function RoundDecimalToFractionalValue(ByVal value As Double, ByVal base As Integer, ByVal roundUp As Boolean) As Double
        Dim convertedDecimal, convertedWhole, decimalValue, wholeValue As Double
        Select Case True
            Case Double.IsInfinity(value)
                Return 0
            Case Double.IsNaN(value)
                Return 0
        End Select
        wholeValue = Fix(value)
        decimalValue = value - wholeValue
        convertedWhole = 0
        convertedDecimal = 0
        RoundDecimalToFractionalValue(wholeValue, decimalValue, base, roundUp, convertedWhole, convertedDecimal)
        Return convertedWhole + convertedDecimal
    End Function

    ''' <summary>
    ''' Rounds decimalValue to a multiple of 1/base and returns the pieces through the ByRef
    ''' arguments. Whole units above 1 move into the whole part first, but a fraction of exactly 1
    ''' stays. Without roundUp, exactly half a step rounds down: 1/64 at base 32 is 0.5 units and
    ''' becomes 0. With roundUp, any remainder moves up a step.
    ''' </summary>
    Public Sub RoundDecimalToFractionalValue(ByVal wholeValue As Double, ByVal decimalValue As Double, ByVal base As Integer, ByVal roundUp As Boolean, ByRef convertedWholeValue As Double, ByRef convertedDecimalValue As Double)
        convertedWholeValue = wholeValue
        convertedDecimalValue = decimalValue

        If base <= 0 Then
            base = 32
        End If

        Do While convertedDecimalValue > 1
            convertedWholeValue = convertedWholeValue + 1
            convertedDecimalValue = convertedDecimalValue - 1
        Loop

        convertedDecimalValue = convertedDecimalValue * base
        Dim remainder As Double
        Dim units As Double = Math.Floor(convertedDecimalValue)
        remainder = convertedDecimalValue - units
        If roundUp AndAlso remainder > 0 Then
            units += 1
        ElseIf Not roundUp AndAlso remainder > 0.5 Then
            units += 1
        End If
        convertedDecimalValue = units / base
    End Sub

    ''' <summary>
    ''' Reads a four-character code: two decimal digits for the whole part, then a numerator and a
    ''' denominator as base-36 digits, case-insensitive. "0538" gives 5 + 3/8 = 5.375, and a
    ''' numerator digit of 0 returns the whole part alone, so "0700" gives 7. Len treats Nothing as
    ''' length 0, which returns 0.
    ''' </summary>
    Public Function ConvertBase36FractionToDecimal(ByVal base36 As String) As Double
        If Len(base36) <> 4 Then
            Return 0
        End If

        Dim denominator, numerator As Integer
        Dim tens As Integer = BASE36_DIGITS.IndexOf(Char.ToUpper(base36(0)))
        Dim ones As Integer = BASE36_DIGITS.IndexOf(Char.ToUpper(base36(1)))
        numerator = BASE36_DIGITS.IndexOf(Char.ToUpper(base36(2)))
        denominator = BASE36_DIGITS.IndexOf(Char.ToUpper(base36(3)))

        If 0 > tens OrElse tens > 9 OrElse 0 > ones OrElse ones > 9 Then
            Return 0
        End If

        If numerator = 0 Then
            Return tens * 10 + ones
        End If

        Return tens * 10 + ones + numerator / denominator
    End Function

    ''' <summary>
    ''' Inverse of GetOperatorType for the six known operators; any other value, including Unknown,
    ''' gives an empty string.
    ''' </summary>
    Public Function GetOperatorText(ByVal operatorType As Attributer.OperatorTypes) As String
        Select Case operatorType
            Case Attributer.OperatorTypes.Equals
                Return "="
            Case Attributer.OperatorTypes.FieldEquals
                Return "|="
            Case Attributer.OperatorTypes.HardAssign
                Return ":="
            Case Attributer.OperatorTypes.SoftAssign
                Return ":-"
            Case Attributer.OperatorTypes.SuggestedValue
                Return ":<"
            Case Attributer.OperatorTypes.EqualsDisplay
                Return "?="
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' The comparisons are Ordinal, so Option Compare Text does not apply and only these exact
    ''' forms match; anything else, including Nothing, gives Unknown.
    ''' </summary>
    Public Function GetOperatorType(ByVal operText As String) As Attributer.OperatorTypes
        Select Case True
            Case String.Equals(operText, "=", StringComparison.Ordinal)
                Return Attributer.OperatorTypes.Equals
            Case String.Equals(operText, "|=", StringComparison.Ordinal)
                Return Attributer.OperatorTypes.FieldEquals
            Case String.Equals(operText, ":=", StringComparison.Ordinal)
                Return Attributer.OperatorTypes.HardAssign
            Case String.Equals(operText, ":-", StringComparison.Ordinal)
                Return Attributer.OperatorTypes.SoftAssign
            Case String.Equals(operText, ":<", StringComparison.Ordinal)
                Return Attributer.OperatorTypes.SuggestedValue
            Case String.Equals(operText, "?=", StringComparison.Ordinal)
                Return Attributer.OperatorTypes.EqualsDisplay
        End Select
        Return Attributer.OperatorTypes.Unknown
    End Function

    ''' <summary>
    ''' Several sources share one precedence: BookCode and ParentBookCode map to Bookcode,
    ''' DatabaseDefault and PickListDefault map to FirstValue, and Pricing plus every Set value map
    ''' to DotP; None and unlisted values give Unknown.
    ''' </summary>
    Public Function GetPrecedenceType(ByVal valueSetBy As Attributer.MIDEVIOValueSetBy) As Attributer.PrecedenceTypes
        Select Case valueSetBy
            Case Attributer.MIDEVIOValueSetBy.BookCode
                Return Attributer.PrecedenceTypes.Bookcode
            Case Attributer.MIDEVIOValueSetBy.CFormulaStr
                Return Attributer.PrecedenceTypes.SubAssign
            Case Attributer.MIDEVIOValueSetBy.CInfoStr
                Return Attributer.PrecedenceTypes.SubResStr
            Case Attributer.MIDEVIOValueSetBy.DatabaseDefault
                Return Attributer.PrecedenceTypes.FirstValue
            Case Attributer.MIDEVIOValueSetBy.MIDEVIO
                Return Attributer.PrecedenceTypes.System
            Case Attributer.MIDEVIOValueSetBy.Inheritance
                Return Attributer.PrecedenceTypes.Inheritance
            Case Attributer.MIDEVIOValueSetBy.ParentBookCode
                Return Attributer.PrecedenceTypes.Bookcode
            Case Attributer.MIDEVIOValueSetBy.PickListDefault
                Return Attributer.PrecedenceTypes.FirstValue
            Case Attributer.MIDEVIOValueSetBy.Pricing
                Return Attributer.PrecedenceTypes.DotP
            Case Attributer.MIDEVIOValueSetBy.ResponseString
                Return Attributer.PrecedenceTypes.Item
            Case Attributer.MIDEVIOValueSetBy.Rule
                Return Attributer.PrecedenceTypes.Rules
            Case Attributer.MIDEVIOValueSetBy.SetAsk
                Return Attributer.PrecedenceTypes.DotP
            Case Attributer.MIDEVIOValueSetBy.SetAss
                Return Attributer.PrecedenceTypes.DotP
            Case Attributer.MIDEVIOValueSetBy.SetChar
                Return Attributer.PrecedenceTypes.DotP
            Case Attributer.MIDEVIOValueSetBy.SetDec
                Return Attributer.PrecedenceTypes.DotP
            Case Attributer.MIDEVIOValueSetBy.SetDec3
                Return Attributer.PrecedenceTypes.DotP
            Case Attributer.MIDEVIOValueSetBy.SetDef
                Return Attributer.PrecedenceTypes.DotP
            Case Attributer.MIDEVIOValueSetBy.SetFld
                Return Attributer.PrecedenceTypes.DotP
            Case Attributer.MIDEVIOValueSetBy.User
                Return Attributer.PrecedenceTypes.User
            Case Attributer.MIDEVIOValueSetBy.None
                Return Attributer.PrecedenceTypes.Unknown
            Case Else
                Return Attributer.PrecedenceTypes.Unknown
        End Select
    End Function

    ''' <summary>
    ''' Builds digits from least significant upward, inserting each at the front: 255 in base 16
    ''' gives "FF". Zero gives an empty string, and so does a negative number, which logs a warning
    ''' and then skips the loop.
    ''' </summary>
    Public Function Dec2Any(ByVal number As Integer, ByVal base As Integer) As String
        Dim digit As Integer
        Dim result As New StringBuilder()

        If number < 0 Then
            m_logger.Warn("The value to be converted must be positive.  Value supplied is '{0}'.", number)
        ElseIf base < 2 OrElse base > 36 Then
            m_logger.Warn("Base must be in range 2-36.  Value supplied is '{0}'.", base)
            Return String.Empty
        End If

        Do While number > 0
            digit = number Mod base
            number \= base
            result.Insert(0, BASE36_DIGITS(digit))
        Loop

        Return result.ToString()
    End Function

    ''' <summary>
    ''' Accumulates left to right as result * base + digit, so "FF" in base 16 gives 255. Letters
    ''' are matched after upper-casing, and only the first base characters of BASE36_DIGITS count as
    ''' digits; any other character logs a warning and returns 0, as does an empty string.
    ''' </summary>
    Public Function Any2Dec(ByVal otherBaseNumber As String, ByVal base As Integer) As UInteger
        If base < 2 OrElse base > 36 Then
            m_logger.Warn("Base must be in range 2-36.  Value supplied is '{0}'.", base.ToString())
            Return 0UI
        End If

        Dim validDigits As String
        Dim result As UInteger = 0UI
        validDigits = BASE36_DIGITS.Substring(0, base)

        Dim digitValue As Integer
        For Each digit As Char In otherBaseNumber.ToUpper()
            digitValue = validDigits.IndexOf(digit)
            If digitValue < 0 Then
                m_logger.Warn("Invalid character in string.  Value supplied is '{0}'.", otherBaseNumber)
                Return 0UI
            End If
            result = CUInt(result * base + digitValue)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Returns the date as text in the current culture, or an empty string for empty input. With a
    ''' "T", the date and time halves are parsed separately and their OLE Automation values added,
    ''' since a time-only Date converts to just its day fraction; text CDate cannot read raises an
    ''' exception.
    ''' </summary>
    Public Function DateFromIsoDateString(ByVal isoDateString As String) As String
        Dim result As String = String.Empty
        If Not String.IsNullOrEmpty(isoDateString) Then
            Dim timePos As Integer = InStr(1, isoDateString, "T")
            If timePos = 0 Then
                result = CStr(CDate(isoDateString))
            Else
                Dim datePart As Date = CDate(Left(isoDateString, timePos - 1))
                result = CStr(Date.FromOADate(datePart.ToOADate() + CDate(Mid(isoDateString, timePos + 1)).ToOADate()))
            End If
        End If
        Return result
    End Function

End Module
