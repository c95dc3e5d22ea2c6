' Signs an agreement for a user with a GET request to the agreement service and returns the
' deserialized JSON reply. Any failure is logged with the URL and replaced by an exception with a
' localized message.
Imports System.Web.Script.Serialization
Imports EltaVex.QuickQuote.UIManager
Imports NLog
Public Class SignOnApiClient
  Private m_RESTRequestHandler As RESTRequestHandler = Nothing
  Private m_logger As Logger = LogManager.GetCurrentClassLogger()

  Public Sub New()
    m_RESTRequestHandler = New RESTRequestHandler
  End Sub

  Public Function SignOnAgreement(ByVal AgreementGuid As String, ByVal UserEmailId As String) As SignOnAgreement
    Dim url As String = GetSignOnAgreementURL(AgreementGuid, UserEmailId)
    Try
      Dim response As Response = m_RESTRequestHandler.MakeRequest(url, HttpRequestMethodType.Get, Nothing)
      Dim js As New JavaScriptSerializer()
      Return js.Deserialize(Of SignOnAgreement)(response.ResponseString)
    Catch ex As Exception
      m_logger.Info("Request : " & url)
      m_logger.ErrorException(My.Resources.I18nFQuoteSetupConstructionType.UnExpectedErrorAgreementSigning, ex)
      Throw New Exception(My.Resources.I18nFQuoteSetupConstructionType.ErrorOccuredSigningAgreement)
    End Try
  End Function
  Private Function GetSignOnAgreementURL(ByVal agreementGuid As String, ByVal userEmail As String) As String
    ' For guid G and email E the path is /api/agreements/sign/G/E/0, and the last segment is
    ' always 0.
    Return CommonUrls.CommercialAgreementURL & "/api/agreements/sign/" & agreementGuid & "/" & userEmail & "/0"
  End Function
End Class
