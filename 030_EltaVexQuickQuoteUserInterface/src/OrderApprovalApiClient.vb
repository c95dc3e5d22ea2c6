''' <summary>
''' Plain request and response carriers for order approval, with identical string properties UserId,
''' OrderEtx, ProjectGuid and QuoteNumber.
''' </summary>
Public Class OrderApprovalRequest
    Public Property UserId As String
    Public Property OrderEtx As String
    Public Property ProjectGuid As String
    Public Property QuoteNumber As String

End Class
Public Class OrderApprovalResponse
    Public Property UserId As String
    Public Property OrderEtx As String
    Public Property ProjectGuid As String
    Public Property QuoteNumber As String
End Class
