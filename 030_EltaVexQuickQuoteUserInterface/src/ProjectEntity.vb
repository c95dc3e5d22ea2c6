''' <summary>
''' Data shapes for the project service. Project is the create payload, ProjectUpdate the update
''' payload, ProjectResponse what the service returns, and ProjectItem carries only an id.
''' </summary>
Public Class Project

    Public Property ProjectId As String
    Public Property ProjectTitle As String
    Public Property ConstructionType As Integer
    Public Property ProjectType As Integer
    Public Property NumberOfFloors As Integer
    Public Property DealerContactEmail As String
    Public Property CustomerNumber As String
    Public Property Guid As String
    Public Property IsSalesUser As Boolean
End Class
''' <summary>
''' JavaScriptSerializer fills this type by property name, so renaming Title, NumFloors or any other
''' property would leave that value unset. Note that these names differ from Project's ProjectTitle
''' and NumberOfFloors.
''' </summary>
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
    Public Sub New(projectId As String)
        Me.ProjectId = projectId
    End Sub
End Class
Public Class ProjectItem

    Public Property ProjectId As String

End Class
''' <summary>
''' Mirrors Project, except that it has BuildingType where Project has ProjectType.
''' </summary>
Public Class ProjectUpdate
    Public Property ProjectId As String
    Public Property ProjectTitle As String
    Public Property ConstructionType As Integer
    Public Property BuildingType As Integer
    Public Property NumberOfFloors As Integer
    Public Property DealerContactEmail As String
    Public Property CustomerNumber As String
    Public Property Guid As String
    Public Property IsSalesUser As Boolean
End Class
