' Declares a zip code record holding a zip, its city and state, and a settable Dirty flag.
Namespace Interfaces.OrderEngine
    Public Interface IZipCode

        Property City As String

        Property Dirty As Boolean

        Property State As String

        Property Zip As String

    End Interface
End Namespace
