''' <summary>
''' Carries a project's id, title, construction and project type codes, floor count, dealer contact
''' email, customer number and guid as plain auto-properties with no logic.
''' </summary>
Public Class ProjectResponse
    Public Property ProjectId() As String
    Public Property title() As String
    Public Property ConstructionType() As Integer
    Public Property ProjectType() As Integer
    Public Property NumFloors() As Integer
    Public Property DealerContactEmail() As String
    Public Property CustomerNumber() As String
    Public Property guid() As String
End Class
