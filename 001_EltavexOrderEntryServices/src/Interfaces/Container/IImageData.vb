' An image reference: a URL string with a Double factor, cloneable.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Container
    Public Interface IImageData
        Property URL() As String
        Property Factor() As Double
        Function Clone() As IImageData
    End Interface
End Namespace
