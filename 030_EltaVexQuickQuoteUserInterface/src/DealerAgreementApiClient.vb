' Looks up whether a user has executed a dealer staff agreement and copies the result into the
' shared settings. A not-found error makes GetDealerAgreement return Nothing, which
' SaveDealerStaffAgreement treats as nothing to save, and other errors are logged and rethrown.
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.UIManager
Imports NLog

Public Class DealerAgreementApiClient
  Private m_RESTRequestHandler As RESTRequestHandler = Nothing
  Private m_Settings As ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
  Private m_logger As Logger = LogManager.GetCurrentClassLogger()

  Public Sub New()
    m_RESTRequestHandler = New RESTRequestHandler
  End Sub

  Public Function GetDealerAgreement(ByVal ReferenceId As String, ByVal UserId As String) As DealerAgreementData
    Dim url As String = GetDealerStaffAgreementURL(ReferenceId, UserId)
    Try
      Dim response As Response = m_RESTRequestHandler.MakeRequest(url, HttpRequestMethodType.Get, Nothing)
      Dim js As New System.Web.Script.Serialization.JavaScriptSerializer()
      Return JsonDeserialize(Of DealerAgreementData)(response.ResponseString)
    Catch ex As Exception
      m_logger.Info("Request : " & url)
      ' Not-found is recognized only by the exception message containing ErrorResponse.NotFound,
      ' and any other error is rethrown with Throw, which keeps its stack trace.
      If ex.Message.Contains(ErrorResponse.NotFound) Then
        Dim DealerAgreement As DealerAgreementData = Nothing
        m_logger.ErrorException("Not found error occured while getting dealer agreement.", ex)
        Return DealerAgreement
      Else
        m_logger.ErrorException("An unexpected error occurred while getting dealer agreement.", ex)
        Throw
      End If
    End Try
  End Function

  Public Sub SaveDealerStaffAgreement(ByVal ReferenceId As String, ByVal UserId As String)
    ' All three settings are overwritten on every call that finds an agreement. The commercial save, by contrast, only
    ' fills empty values.
    Dim DealerStaffAgreement As DealerAgreementData = GetDealerAgreement(ReferenceId, UserId)
    ' A Nothing result leaves all three settings unchanged.
    If DealerStaffAgreement Is Nothing Then
      Return
    End If
    m_Settings.DealerStaffAgreementUserEmail = DealerStaffAgreement.userId
    m_Settings.DealerStaffAgreementGuid = DealerStaffAgreement.guid
    m_Settings.DealerStaffAgreementExpirationDate = DealerStaffAgreement.expiresDateTime
  End Sub

  Private Function GetDealerStaffAgreementURL(ByVal AgreementReferenceId As String, ByVal UserId As String) As String
    ' For reference id R and user U this builds the base URL plus /api/agreements/execexists/R/U,
    ' on the same base URL as the commercial agreement client.
    Return CommonUrls.CommercialAgreementURL + "/api/agreements/execexists/" + AgreementReferenceId + "/" + UserId
  End Function

End Class
