''' <summary>
''' Rounding and truncation helpers for Double and Decimal values.
''' </summary>
Public Module MathFunctions
    Public Function RoundIt(ifNumber As Double, Optional ByVal iiDecimals As Integer = 2) As Double

        On Error GoTo InvMak

        RoundIt = Math.Round(ifNumber, iiDecimals, MidpointRounding.AwayFromZero)

        Exit Function
' Reached when Math.Round throws, e.g. for an iiDecimals value outside the range it accepts; the
' number is then returned unrounded.
InvMak:
        RoundIt = ifNumber
        Exit Function

    End Function

    Public Function RoundIt(ifNumber As Decimal, Optional ByVal iiDecimals As Integer = 2) As Decimal

        On Error GoTo InvMak

        ' AwayFromZero sends midpoints outward, e.g. 2.345D gives 2.35 and -2.345D gives -2.35,
        ' instead of the default banker's rounding.
        RoundIt = Math.Round(ifNumber, iiDecimals, MidpointRounding.AwayFromZero)

        Exit Function
InvMak:
        RoundIt = ifNumber
        Exit Function

    End Function

    Public Function TitanTruncate(numberToTruncate As Double) As Double
        Return TitanTruncate(numberToTruncate, 0)
    End Function


    Public Function TitanTruncate(ByVal numberToTruncate As Double, ByVal decimalPlaces As Integer) As Double

        ' Infinity and NaN become 0 rather than propagating into later arithmetic.
        If Double.IsInfinity(numberToTruncate) Then Return 0
        If Double.IsNaN(numberToTruncate) Then Return 0

        If decimalPlaces = 0 Then Return Math.Truncate(numberToTruncate)

        Dim temp As Double = Math.Pow(10, decimalPlaces)
        ' Scales, cuts toward zero, and scales back, e.g. 3.789 with 2 places becomes 378.9, then
        ' 378, then 3.78, and -3.789 becomes -3.78.
        Return Math.Truncate(numberToTruncate * temp) / temp
    End Function

End Module
