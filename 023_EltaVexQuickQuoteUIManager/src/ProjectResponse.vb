' Carries project fields such as title, type codes, floor count and customer number, keeping Guid
' as a string.
Imports System
Imports System.Guid

Public Class ProjectResponse

    Public Property ProjectId As String
    Public Property Title As String
    Public Property ConstructionType As Integer
    Public Property ProjectType As Integer
    Public Property NumFloors As Integer
    Public Property DealerContactEmail As String
    Public Property CustomerNumber As String
    Public Property Guid As String
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Fills only ProjectId; other properties stay at their defaults.
    ''' </summary>
    Public Sub New(projectId As String)
        Me.ProjectId = projectId
    End Sub
End Class
