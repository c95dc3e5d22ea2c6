Imports System.Globalization

''' <summary>
''' Which typed characters an entry field takes (the screens' KeyPress handlers zero the rest).
''' Editing keys (backspace, tab, enter, the clipboard shortcuts) are always taken.
''' </summary>
Public Module ValidationFunctions

    Public Enum KeyValidationTypes
        ''' <summary>Any printable character but the ETX field separator "|".</summary>
        Generic
        ''' <summary>Any printable character but "*".</summary>
        ExceptionAsterisk
        ''' <summary>Free text, which also takes the fraction characters: any printable but "|".</summary>
        ntFreeTextPlusFraction
        ''' <summary>Digits only.</summary>
        IntegersOnly
        ''' <summary>Digits only: a count of units.</summary>
        Quantity
        ''' <summary>Digits and the minus sign.</summary>
        [Integer]
        ''' <summary>Digits, the decimal separator and the minus sign.</summary>
        [Decimal]
        ntNumeric
        ''' <summary>Digits and the decimal separator.</summary>
        NonNegativeDecimal
        NumKeysDecimalsOnly
        ''' <summary>Digits, the decimal and group separators, the currency symbol and the minus sign.</summary>
        Currency
    End Enum

    Public Function IsValidKey(keyAscii As Integer, validationType As KeyValidationTypes) As Boolean
        Select Case keyAscii
            Case 3, 8, 9, 13, 22, 24, 26 ' Ctrl+C, backspace, tab, enter, Ctrl+V, Ctrl+X, Ctrl+Z
                Return True
        End Select
        If keyAscii < 32 Then Return False
        Dim c As String = ChrW(keyAscii)
        Dim numbers As NumberFormatInfo = CultureInfo.CurrentCulture.NumberFormat
        Dim isDigit As Boolean = Char.IsDigit(c, 0)
        Select Case validationType
            Case KeyValidationTypes.IntegersOnly, KeyValidationTypes.Quantity
                Return isDigit
            Case KeyValidationTypes.Integer
                Return isDigit OrElse c = numbers.NegativeSign
            Case KeyValidationTypes.Decimal, KeyValidationTypes.ntNumeric
                Return isDigit OrElse c = numbers.NumberDecimalSeparator OrElse c = numbers.NegativeSign
            Case KeyValidationTypes.NonNegativeDecimal, KeyValidationTypes.NumKeysDecimalsOnly
                Return isDigit OrElse c = numbers.NumberDecimalSeparator
            Case KeyValidationTypes.Currency
                Return isDigit OrElse c = numbers.CurrencyDecimalSeparator OrElse c = numbers.CurrencyGroupSeparator OrElse
                       c = numbers.CurrencySymbol OrElse c = numbers.NegativeSign
            Case KeyValidationTypes.ExceptionAsterisk
                Return c <> "*"
            Case Else
                Return c <> "|"
        End Select
    End Function

End Module
