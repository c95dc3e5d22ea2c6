' Wraps the commercial project REST service. Each method builds a URL from
' CommonUrls.CommercialProjectURL, sends it through one RESTRequestHandler, and parses
' ResponseString with a shared JavaScriptSerializer. Create and update send JSON produced by
' JsonHelper. Failures are logged and rethrown as a new plain Exception whose message is a
' localized resource chosen by matching text in the original message, so callers see only that
' message and not the original exception.
Imports System
Imports System.Web.Script.Serialization
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.UIManager
Imports NLog

Public Class ProjectApiClient

    Private m_RESTRequestHandler As RESTRequestHandler = Nothing
    Private m_logger As NLog.Logger = LogManager.GetCurrentClassLogger()
    Private m_Settings As ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
    ''' <summary>
    ''' A single serializer instance is shared by every call on this client for parsing responses.
    ''' </summary>
    Private jsSerializer As JavaScriptSerializer = Nothing

    Public Sub New()
        m_RESTRequestHandler = New RESTRequestHandler()
        jsSerializer = New JavaScriptSerializer()
    End Sub

    Public Function CreateProject(project As Project) As ProjectResponse

        Dim restURL As String
        Dim response As New Response
        Try
            restURL = CreateProjectURL(project)

            ' Posts the project as JSON; the returned Response's ResponseString is parsed below
            ' into a ProjectResponse.
            response = m_RESTRequestHandler.MakeRequest(restURL, HttpRequestMethodType.Post, JsonHelper.JsonSerializer(Of Project)(project))

            Dim Projects As ProjectResponse = jsSerializer.Deserialize(Of ProjectResponse)(response.ResponseString)

            Return Projects
        Catch ex As Exception
            m_logger.Info("Request : " + response.ResponseString)
            m_logger.ErrorException("An unexpected error occurred while creating a project.", ex)
            ' The error text is chosen by substring match on the original message. "404" splits on
            ' IsSalesUser, "400" means the id is already taken, and anything else gets the admin
            ' message. For example, a message containing "(404) Not Found" for a sales user yields
            ' SalesuserInvalidCustomerNumber.
            If ex.Message.Contains(ErrorResponse.NotFound) AndAlso Not project.IsSalesUser Then
                Throw New Exception(My.Resources.I18nFQuoteSetupConstructionType.CreateProjectNotSucceedForThisCustomer)
            ElseIf ex.Message.Contains(ErrorResponse.NotFound) AndAlso project.IsSalesUser Then
                Throw New Exception(My.Resources.I18nFQuoteSetupConstructionType.SalesuserInvalidCustomerNumber)
            ElseIf ex.Message.Contains(ErrorResponse.BadRequest) Then
                Throw New Exception(My.Resources.I18nFQuoteSetupConstructionType.ProjectIdAlreadyExisting)
            Else
                Throw New Exception(My.Resources.I18nFQuoteSetupConstructionType.CreateProjectNotSucceedAdmin)
            End If
        End Try
    End Function

    Public Function UpdateProject(project As ProjectUpdate) As ProjectResponse

        Dim restURL As String
        Dim response As New Response
        Try
            restURL = UpdateProjectURL(project)

            response = m_RESTRequestHandler.MakeRequest(restURL, HttpRequestMethodType.Post, JsonHelper.JsonSerializer(Of ProjectUpdate)(project))

            Dim Projects As ProjectResponse = jsSerializer.Deserialize(Of ProjectResponse)(response.ResponseString)

            Return Projects
        Catch ex As Exception
            m_logger.Info("Request : " + response.ResponseString)
            ' A 404 logs and throws at once, so the two lines below only run for other failures.
            If ex.Message.Contains(ErrorResponse.NotFound) Then m_logger.ErrorException("Page Not found error occurred while creating a project.", ex) : Throw New Exception(My.Resources.I18nFQuoteSetupConstructionType.CreateProjectNotSucceedForThisCustomer)
            m_logger.ErrorException("Unexpected error occurred while creating a project.", ex)
            Throw New Exception(My.Resources.I18nFQuoteSetupConstructionType.CreateProjectNotSucceedAdmin)
        End Try
    End Function
    ''' <summary>
    ''' Answers whether the customer already has projects matching the criteria: a non-empty list
    ''' gives True, and an empty or missing list gives False.
    ''' </summary>
    Public Function IsAlreadyExistingProject(customerNumber As String, Optional criteria As String = "") As Boolean

        Dim restURL As String
        Dim Projects As List(Of ProjectResponse)
        Try
            restURL = GetProjectsURL(customerNumber, criteria)
            Dim response = m_RESTRequestHandler.MakeRequest(restURL, HttpRequestMethodType.Get)
            Projects = Nothing
            If response.ResponseString IsNot Nothing OrElse response.ResponseString <> String.Empty Then
                Projects = jsSerializer.Deserialize(Of List(Of ProjectResponse))(response.ResponseString)
            End If
            If Projects IsNot Nothing AndAlso Projects.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' A 404 means no such projects, so the method returns False. Any other failure returns
            ' True, the same answer as a match.
            If ex.Message.Contains(ErrorResponse.NotFound) Then Return False
            Return True
        End Try
    End Function

    Public Function GetProjects(customerNumber As String, Optional criteria As String = "") As List(Of ProjectResponse)

        ' The URL is built outside Try so the catch block can log it.
        Dim restURL As String = GetProjectsURL(customerNumber, criteria)
        Try

            Dim response = m_RESTRequestHandler.MakeRequest(restURL, HttpRequestMethodType.Get)
            Dim Projects As List(Of ProjectResponse) = Nothing
            If response.ResponseString IsNot Nothing OrElse response.ResponseString <> String.Empty Then
                Projects = jsSerializer.Deserialize(Of List(Of ProjectResponse))(response.ResponseString)
            End If
            Return Projects
        Catch ex As Exception
            m_logger.Info("Request : " + restURL)
            ' Unlike IsAlreadyExistingProject, failures here are thrown: a 404 becomes the
            ' invalid-project-id message and anything else becomes CouldNotGetProjectList.
            If ex.Message.Contains(ErrorResponse.NotFound) Then
                Throw New Exception(My.Resources.I18nFQuoteSetupConstructionType.PleaseEnterValidProjectId)
            End If
            m_logger.ErrorException("An unexpected error occurred while Connecting service.", ex)
            Throw New Exception(My.Resources.I18nFQuoteSetupConstructionType.CouldNotGetProjectList)
        End Try
    End Function

    Public Function GetProject(projectguId As Guid) As ProjectResponse

        Dim restURL As String = GetProjectURL(projectguId.ToString())
        Try
            Dim response = m_RESTRequestHandler.MakeRequest(restURL, HttpRequestMethodType.Get)
            ' Only status 200 is parsed. Any other status that raises no exception leaves the
            ' function without a Return, so the caller gets Nothing.
            If response.StatusCode = 200 Then
                Return jsSerializer.Deserialize(Of ProjectResponse)(response.ResponseString)
            End If
        Catch ex As Exception
            m_logger.Info("Request : " + restURL)
            m_logger.ErrorException("An unexpected error occurred while Connecting service.", ex)
            ' This check matches the literal "(404) Not Found" text rather than
            ' ErrorResponse.NotFound.
            If ex.Message.Contains("(404) Not Found") Then Throw New Exception(My.Resources.I18nFQuoteSetupConstructionType.PleaseEnterValidProjectId)
            Throw New Exception(My.Resources.I18nFQuoteSetupConstructionType.CouldNotGetProjectList)
        End Try
    End Function

    Public Function GetProject(projectId As String, customerNumber As String) As ProjectResponse

        Dim restURL As String = GetProjectURL(projectId, customerNumber)
        Try
            Dim response = m_RESTRequestHandler.MakeRequest(restURL, HttpRequestMethodType.Get)
            If response.StatusCode = 200 Then
                Return jsSerializer.Deserialize(Of ProjectResponse)(response.ResponseString)
            ElseIf response.StatusCode = 404 Then
                ' This throw is caught by the catch below, which is why that catch compares
                ' ex.Message with the same resource text and rethrows it instead of the generic
                ' message.
                Throw New Exception(My.Resources.I18nFQuoteSetupConstructionType.PleaseEnterValidProjectId)
            End If
        Catch ex As Exception
            m_logger.Info("Request : " + restURL)
            m_logger.ErrorException("An unexpected error occurred while getting a project.", ex)
            If ex.Message.Contains("(404) Not Found") OrElse ex.Message = My.Resources.I18nFQuoteSetupConstructionType.PleaseEnterValidProjectId Then Throw New Exception(My.Resources.I18nFQuoteSetupConstructionType.PleaseEnterValidProjectId)
            Throw New Exception(My.Resources.I18nFQuoteSetupConstructionType.CouldNotGetProjectList)
        End Try
    End Function

    Public Function OrderApprovalRequest(OderApprovalRequest As OrderApprovalRequest) As OrderApprovalRequest
        Return Nothing

    End Function

    Private Function CreateProjectURL(Project As Project) As String

        Return CommonUrls.CommercialProjectURL + "/api/Projects/createsimple/"
    End Function

    Private Function UpdateProjectURL(Project As ProjectUpdate) As String

        Return CommonUrls.CommercialProjectURL + "/api/Projects/updatesimple/"
    End Function

    Private Function GetProjectURL(ProjectId As String, customerNumber As String) As String
        ' The customer number comes before the project id in the path, the reverse of the
        ' parameter order. For example, id "P7" with customer "C1" ends in
        ' /byDealerAndProjectNo/C1/P7.
        Return CommonUrls.CommercialProjectURL + "/api/Projects/byDealerAndProjectNo/" + customerNumber + "/" + ProjectId
    End Function

    Private Function GetProjectURL(Projectguid As String) As String
        Return CommonUrls.CommercialProjectURL + "/api/Projects/" + Projectguid
    End Function

    Private Function GetProjectsURL(customerNumber As String, criteria As String) As String
        ' VB string = treats Nothing as equal to an empty string, so missing criteria also gives
        ' the dealer-only URL. For example, "C1" with no criteria ends in /byDealerAndCriteria/C1,
        ' and with "X" it ends in /C1/X.
        If criteria = String.Empty Then
            Return CommonUrls.CommercialProjectURL + "/api/Projects/byDealerAndCriteria/" + customerNumber
        End If
        Return CommonUrls.CommercialProjectURL + "/api/Projects/byDealerAndCriteria/" + customerNumber + "/" + criteria
    End Function

End Class
