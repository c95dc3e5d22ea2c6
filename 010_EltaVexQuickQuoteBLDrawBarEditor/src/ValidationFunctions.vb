''' <summary>
''' Checks the keys typed into the editor's number boxes.
''' </summary>
Friend NotInheritable Class ValidationFunctions

    Private Sub New()
    End Sub

    Public Enum KeyValidationTypes
        kvtIntegersOnly = 0
        kvtDecimalsOnly = 1
        INTEGERS = kvtIntegersOnly
    End Enum

    ''' <summary>
    ''' Digits and Backspace always pass; decimals also take the decimal separator.
    ''' </summary>
    Public Shared Function IsValidKey(ByVal keyAscii As Integer, ByVal validationType As KeyValidationTypes) As Boolean
        If keyAscii = 8 OrElse (keyAscii >= Asc("0") AndAlso keyAscii <= Asc("9")) Then Return True
        Return validationType = KeyValidationTypes.kvtDecimalsOnly AndAlso
            Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator.Contains(ChrW(keyAscii))
    End Function
End Class
