Namespace Interfaces.OrderEngine
    ''' <summary>
    ''' Numbering starts at 1, so 0, the default value of an enum, names no member.
    ''' </summary>
    Public Enum PaymentTypes
        Credit = 1
        Check
        Cash
        OutsideFinancing
    End Enum
End Namespace
