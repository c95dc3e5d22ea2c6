' Fetches a commercial agreement by reference id from the agreement service as JSON and stores its
' reference id and expiry in the shared settings. SaveAgreement calls GetAgreement only when a
' setting is missing, and GetAgreement turns any failure into an exception with a localized
' message.
Imports System.Web.Script.Serialization
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.UIManager
Imports NLog

Public Class CommercialAgreemetApiClient
  Private m_RESTRequestHandler As RESTRequestHandler = Nothing
  Private m_logger As Logger = LogManager.GetCurrentClassLogger()
  Private m_Settings As ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings

  Public Sub New()
    m_RESTRequestHandler = New RESTRequestHandler
  End Sub

  ''' <summary>
  ''' The original exception is logged with the request URL but is not attached to the thrown one,
  ''' so callers see only the localized message.
  ''' </summary>
  Public Function GetAgreement(ByVal ReferenceId As String) As CommercialAgreementData
    Dim url As String = GetCommercialAgreementURL(ReferenceId)
    Try
      Dim response As Response = m_RESTRequestHandler.MakeRequest(url, HttpRequestMethodType.Get, Nothing)
      Dim js As New JavaScriptSerializer()
      Return js.Deserialize(Of CommercialAgreementData)(response.ResponseString)
    Catch ex As Exception
      m_logger.Info("Request : " & url)
      m_logger.ErrorException(My.Resources.I18nFQuoteSetupConstructionType.UnExpectedErrorAgreementGet, ex)
      Dim ExceptionMessage As String = ex.Message
      Throw New Exception(My.Resources.I18nFQuoteSetupConstructionType.ErrorOccuredGettingAgreement)
    End Try
  End Function

  Public Sub SaveAgreement(ByVal ReferenceId As String)
    ' If either value is empty, both are overwritten from the fetched agreement; with both set, no
    ' request is made.
    If (String.IsNullOrEmpty(m_Settings.CommercialAgreementReferenceId) _
    OrElse String.IsNullOrEmpty(m_Settings.CommercialExpirationDate)) Then
      Dim CommercialAgreement As CommercialAgreementData = GetAgreement(ReferenceId)
      m_Settings.CommercialAgreementReferenceId = CommercialAgreement.Referenceid
      m_Settings.CommercialExpirationDate = CommercialAgreement.ExecuteUntil
    End If
  End Sub
  Private Function GetCommercialAgreementURL(ByVal ReferenceId As String) As String
    Return CommonUrls.CommercialAgreementURL + "/api/agreements/" + ReferenceId
  End Function
End Class
