Namespace Interfaces.OrderEngine
    ''' <summary>
    ''' Numbering starts at 1, so 0, the default value of an enum, names no member.
    ''' </summary>
    Public Enum PaymentTypes
        Credit = 1
        Check
        Cash
        OutsideFinancing
        ' Further names that the other parts use.
        CreditCard = Credit
        CheckAndCreditCard = 1001
        Deposit = 1002
        COD = 1003
        BankCheck = 1004
        ATBCreditCard = 1005
    End Enum
End Namespace
