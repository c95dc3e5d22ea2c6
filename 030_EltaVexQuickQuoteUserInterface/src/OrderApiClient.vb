' Sends an order approval request as JSON to the commercial project service and turns the JSON
' reply into an OrderApprovalResponse, using RESTRequestHandler for transport and its retries. Any
' failure is logged and shown to the user in a warning dialog. The caller then receives Nothing
' instead of an exception.
Imports CustomControls.TaskDialog
Imports EltaVex.QuickQuote.UIManager
Imports NLog
Imports System.Web.Script.Serialization
Public Class OrderApiClient

    Private m_RESTRequestHandler As RESTRequestHandler = Nothing
    Private jsSerializer As JavaScriptSerializer = Nothing
    Private m_logger As Logger = NLog.LogManager.GetCurrentClassLogger()
    Private m_Settings As Interfaces.ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
    Public Sub New()
        m_RESTRequestHandler = New RESTRequestHandler()
        jsSerializer = New JavaScriptSerializer()
    End Sub


    Public Function CreateOrderApprovalRequest(orderApprovalRequest As OrderApprovalRequest) As OrderApprovalResponse
        Try
            Dim apiResponse As New Response()
            Dim orderApprovalResponses As OrderApprovalResponse
            Dim url As String = CreateOrderApprovalRequestURL(orderApprovalRequest)
            ' The body is serialized with JsonHelper, but the reply is read with
            ' JavaScriptSerializer. ResponseString is only filled on HTTP 200, so other statuses
            ' leave nothing to deserialize.
            apiResponse = m_RESTRequestHandler.MakeRequest(url, HttpRequestMethodType.Post, JsonHelper.JsonSerializer(Of OrderApprovalRequest)(orderApprovalRequest))

            orderApprovalResponses = jsSerializer.Deserialize(Of OrderApprovalResponse)(apiResponse.ResponseString)

            Return orderApprovalResponses

        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred while Connecting service.", ex)
            ' The dialog content is the full exception text, including its stack trace.
            Dim _taskDialog As New CustomControls.TaskDialog.TaskDialog
            _taskDialog.MainInstruction = "An unexpected error occurred while Connecting service."
            _taskDialog.Content = ex.ToString
            _taskDialog.WindowTitle = My.Application.Info.ProductName
            _taskDialog.MainIcon = TaskDialogIcon.Warning
            _taskDialog.UseCommandLinks = False
            _taskDialog.CommonButtons = TaskDialogCommonButtons.Ok
            _taskDialog.Show()
            _taskDialog = Nothing
            Return Nothing
        End Try
    End Function

    Private Function CreateOrderApprovalRequestURL(orderApprovalRequest As OrderApprovalRequest) As String
        ' Every request goes to the same fixed path under the shared commercial project base URL.
        Return CommonUrls.CommercialProjectURL + "/api/Projects/createsimple/"
    End Function


End Class
