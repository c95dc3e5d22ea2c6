' Pairs a response code and state with an approval request and its Guid.
Imports System.Guid


Public Class OrderApprovalResponse

    Public Property code As String
    Public Property OrderApprovalRequestGuid As Guid
    Public Property orderApprovalRequest As orderApprovalRequest
    Public Property StateId As String
End Class
