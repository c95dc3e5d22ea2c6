''' <summary>
''' Holds the same fields as OrderApprovalReq plus a StateId.
''' </summary>
Public Class orderApprovalRequest
    Public Property UserId As String
    Public Property OrderEtx As String
    Public Property ProjectGuid As String
    Public Property QuoteNumber As String
    Public Property StateId As String
End Class
