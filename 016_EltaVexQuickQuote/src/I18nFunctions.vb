Public NotInheritable Class I18nFunctions
    Protected Sub New()
    End Sub
#Region "Strings"

#Region "Currency"

    ''' <summary>
    ''' Formats the number into the string representation of the current currency.
    ''' </summary>
    ''' <param name="currency">The amount that you want to display as the current currency.</param>
    ''' <returns>The number formatted as the current currency.</returns>
    Public Shared Function ConvertToCurrency(ByVal currency As String) As String
        If IsNumeric(currency) Then
            Return ConvertToCurrency(Convert.ToDouble(currency))
        Else
            ' Text that is not numeric yields the bare string "0", not a zero formatted as
            ' currency.
            Return "0"
        End If
    End Function

    ''' <summary>
    ''' Formats the number into the string representation of the current currency.
    ''' </summary>
    ''' <param name="currency">The amount that you want to display as the current currency.</param>
    ''' <returns>The number formatted as the current currency.</returns>
    Public Shared Function ConvertToCurrency(ByVal currency As Double) As String
        ' The resource supplies the pattern; the number inside it is formatted with the current
        ' thread culture, since no format provider is passed.
        Return String.Format(My.Resources.I18nFunctions.Currency, currency)
    End Function

#End Region

#End Region
End Class
