' Carries the user, order, project and quote fields of an approval request.
Imports System.Guid

Public Class OrderApprovalReq
    Public Property UserId As String
    Public Property OrderEtx As String
    Public Property ProjectGuid As String
    Public Property QuoteNumber As String
End Class
