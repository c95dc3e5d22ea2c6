''' <summary>
''' A data class describing a commercial project's tracking details (project, dealer, floors, user,
''' versions, construction type and quote number), and an engine class whose URL lookup, save and
''' approval-number operations take such an object and keep no state between calls.
''' </summary>
Public Class CommercialProjectTracking
    Public Property ProjectID As String
    Public Property ProjectName As String
    Public Property DealerEmail As String
    Public Property NumberOfFloors As Integer
    Public Property UserName As String
    Public Property OperationMode As String
    Public Property ReleaseVersion As String
    Public Property DataBaseVersion As String
    Public Property ConstructionType As String
    Public Property QuoteNumber As String
End Class
Public Class CommercialProjectTrackingEngine

    Public Sub New()

    End Sub

    Public Function GetCPTServiceURL() As String
        Return String.Empty
    End Function
    Public Function Save(CommercialProjectTracking As CommercialProjectTracking) As Boolean

    End Function
    Public Function GetApprovalNumber(CommercialProjectTracking As CommercialProjectTracking) As String
        Return String.Empty
    End Function

End Class
