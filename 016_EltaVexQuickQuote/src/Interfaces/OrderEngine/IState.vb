' Declares a state record whose abbreviation, country and name are all settable.
Namespace Interfaces.OrderEngine
    Public Interface IState

        Property Abbrev As String

        Property Country As String

        Property Name As String
    End Interface

End Namespace
