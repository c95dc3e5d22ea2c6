' The same three mass-change calls as IJOAMassChangeProcessor, except that GetToFromValues takes
' mcData ByVal, so reassigning it inside the call never reaches the caller; only the returned
' string does.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Factory
    Public Interface IJOAMassChangeProcessorConsumer
        Function GetAttributesThatCanChange(ByVal catalogId As String, ByVal lineitems As String) As String
        Function GetToFromValues(ByVal attributeToChange As String, ByVal lineitems As String, ByVal catalogId As String, ByVal mcData As String) As String
        Function ChangeAll(ByVal attributeToChange As String, ByVal fromValue As String, ByVal toValue As String, ByVal lineitems As String, ByVal mcData As String) As String
    End Interface
End Namespace
