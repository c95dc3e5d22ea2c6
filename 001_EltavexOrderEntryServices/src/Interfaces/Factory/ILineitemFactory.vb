' Declares the contract for building one line-item strategy from a quote's identifiers,
' descriptive and flag strings, quantity, discount strategies and catalog id.
Imports Eltavex.OrderEntry.Services.Interfaces.Strategy

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Factory
    ''' <summary>
    ''' Of the 21 parameters, 16 are Strings. quoteId and catalogId are both Guid, and
    ''' lineItemNumber (Int32) and quantity (Integer) are the same type, so those pairs can also be
    ''' swapped without a compile error. Callers get back only the ILineitemStrategy interface, so
    ''' implementers may return any type that implements it.
    ''' </summary>
    Public Interface ILineitemFactory
        ''' <summary>
        ''' Many arguments are Strings, so swapping two of them still compiles; keep this order
        ''' exactly.
        ''' </summary>
        Function CreateNewLineitem(ByVal quoteId As Guid, _
                                             ByVal lineItemNumber As Int32, _
                                             ByVal comments As String, _
                                             ByVal entity As String, _
                                             ByVal generic As String, _
                                             ByVal priceVersion As String, _
                                             ByVal chargeCust As String, _
                                             ByVal customerNumber As String, _
                                             ByVal inputFlags As String, _
                                             ByVal outputFlags As String, _
                                             ByVal processFlags As String, _
                                             ByVal itemNumber As String, _
                                             ByVal bookCode As String, _
                                             ByVal quantity As Integer, _
                                             ByVal location As String, _
                                             ByVal attributeString As String, _
                                             ByVal responseString As String, _
                                             ByVal fullDescription As String, _
                                             ByVal shortDescription As String, _
                                             ByVal discounts As List(Of IDiscountStrategy), _
                                             ByVal catalogId As Guid) As ILineitemStrategy
    End Interface
End Namespace
