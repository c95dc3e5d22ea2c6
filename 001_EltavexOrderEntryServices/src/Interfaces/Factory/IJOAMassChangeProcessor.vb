' Mass-change calls on line items passed as one string; GetToFromValues takes mcData ByRef, so it
' can replace the caller's string, and ChangeAll also receives an mcData string.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Factory
    Public Interface IJOAMassChangeProcessor
        Function GetAttributesThatCanChange(ByVal catalogId As String, ByVal lineitems As String) As String
        Function GetToFromValues(ByVal attributeToChange As String, ByVal lineitems As String, ByVal catalogId As String, ByRef mcData As String) As String
        Function ChangeAll(ByVal attributeToChange As String, ByVal fromValue As String, ByVal toValue As String, ByVal lineitems As String, ByVal mcData As String) As String
    End Interface
End Namespace
