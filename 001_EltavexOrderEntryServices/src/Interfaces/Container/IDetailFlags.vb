' Booleans for whether a custom drawing is needed, the kind of item and whether its price is
' valid, plus free-form process, output and input flag strings; IAttributerStrategy carries the
' same three strings.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Container
    Public Interface IDetailFlags
        'quote detail flags
        Property CustomDrawingRequired() As Boolean
        Property IsAccessory() As Boolean
        Property IsJsysDrv() As Boolean
        Property IsMull() As Boolean
        Property IsMullSubline() As Boolean
        Property IsNonEltaVexItem() As Boolean
        Property PriceIsValid() As Boolean
        Property ProcessFlags() As String
        Property OutputFlags() As String
        Property InputFlags() As String

        Function Clone() As IDetailFlags
    End Interface
End Namespace
