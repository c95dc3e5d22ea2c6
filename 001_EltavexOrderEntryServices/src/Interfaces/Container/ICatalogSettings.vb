' Cloneable catalog settings holding a single read-only flag,
' SaveLineItemCommentsWithConvertToOrder.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Container
    Public Interface ICatalogSettings
        'Implement cloneable interface
        Function Clone() As ICatalogSettings

        'General
        ReadOnly Property SaveLineItemCommentsWithConvertToOrder() As Boolean
    End Interface
End Namespace
