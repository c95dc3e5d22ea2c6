' Reader-shaped SKU list without IDisposable: item number, two descriptions, lead time,
' StatusCode, UOMCode, price and item display fields, with Reset and Count beside Read.
Namespace Interfaces.CatalogManager
    Public Interface ISkuList
        ReadOnly Property Description1() As String
        ReadOnly Property Description2() As String
        ReadOnly Property ItemMidevioDescription() As String
        ReadOnly Property ItemMidevioGenericItemNo() As String
        ReadOnly Property ItemMidevioGraphic() As String
        ReadOnly Property ItemMidevioResponseString() As String
        ReadOnly Property ItemNumber() As String
        ReadOnly Property LeadTime() As String
        ''' <summary>
        ''' Price01 is the only Double member; the others are strings except Count.
        ''' </summary>
        ReadOnly Property Price01() As Double
        ReadOnly Property StatusCode() As String
        ReadOnly Property UOMCode() As String
        Function Read() As Boolean
        Sub Reset()
        ReadOnly Property Count As Integer
    End Interface
End Namespace
