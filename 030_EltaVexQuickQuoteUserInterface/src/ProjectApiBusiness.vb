''' <summary>
''' Thin pass-through layers over the API clients. OrderBusiness forwards approval requests to an
''' OrderApiClient, and ProjectBusiness forwards each project call unchanged to one ProjectApiClient
''' created in its constructor. Each instance owns its own client, and the client's exceptions and
''' Nothing results reach the caller as they are.
''' </summary>
Public Class OrderBusiness
    Private m_OrderAPIClient As OrderApiClient = Nothing
    Public Sub New()
        m_OrderAPIClient = New OrderApiClient()
    End Sub
    Public Function CreateOrderRequest(ByRef orderApprovalRequest As OrderApprovalRequest) As OrderApprovalResponse

        Return m_OrderAPIClient.CreateOrderApprovalRequest(orderApprovalRequest)

    End Function
End Class
''' <summary>
''' Every method delegates directly to the ProjectApiClient field, which adds no caching or error
''' handling of its own.
''' </summary>
Public Class ProjectBusiness

    Private m_ProjectAPIClient As ProjectApiClient = Nothing

    Public Sub New()

        m_ProjectAPIClient = New ProjectApiClient()

    End Sub

    Public Function CreateProject(ByRef Project As Project) As ProjectResponse

        Dim response = m_ProjectAPIClient.CreateProject(Project)

        Return response

    End Function
    Public Function UpdateProject(ByRef Project As ProjectUpdate) As ProjectResponse

        Return m_ProjectAPIClient.UpdateProject(Project)
    End Function
    ''' <summary>
    ''' Calls the client with criteria left at its empty default, which selects the dealer-only URL.
    ''' </summary>
    Public Function GetProjects(customerNumber As String) As List(Of ProjectResponse)

        Dim response = m_ProjectAPIClient.GetProjects(customerNumber)

        Return response

    End Function
    Public Function GetProjects(customerNumber As String, criteria As String) As List(Of ProjectResponse)

        Dim response = m_ProjectAPIClient.GetProjects(customerNumber, criteria)

        Return response

    End Function

    Public Function GetProject(projectId As String, customerNumber As String) As ProjectResponse

        Dim response = m_ProjectAPIClient.GetProject(projectId, customerNumber)

        Return response

    End Function
    ''' <summary>
    ''' Looks a project up by its GUID alone, with no customer number in the path.
    ''' </summary>
    Public Function GetProject(projectguId As Guid) As ProjectResponse

        Dim response = m_ProjectAPIClient.GetProject(projectguId)

        Return response

    End Function
End Class
