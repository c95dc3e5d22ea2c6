' Manages a dealer's acceptance of one fixed agreement through three API clients created in the
' constructor. SignOnAgreement is the main path: it looks up the dealer's existing acceptance,
' calls the sign-on service only when there is none, and then records the agreement followed by
' the dealer's acceptance. When an acceptance already exists, it saves again only if the settings
' hold an empty DealerStaffAgreementGuid. Every lookup and save uses the same reference id, so the
' agreement and dealer records always point at the same agreement.
Imports EltaVex.QuickQuote.UIManager
Imports NLog
Public Class CommercialTrackingAgreement
    Private m_commercialagreement As CommercialAgreemetApiClient = Nothing
    Private m_dealeragreement As DealerAgreementApiClient = Nothing
    Private m_SignOn As SignOnApiClient = Nothing
    Private m_agreementReferenceId As String = "CPTINITIALAGMT"
    Private m_logger As Logger = NLog.LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' Resolved from the shared container when the object is created; only SignOnAgreement reads
    ''' it.
    ''' </summary>
    Private m_Settings As Interfaces.ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings


    Public Sub New()
        m_commercialagreement = New CommercialAgreemetApiClient()
        m_dealeragreement = New DealerAgreementApiClient()
        m_SignOn = New SignOnApiClient()
    End Sub


    Public Function GetAgreement() As CommercialAgreementData
        Return m_commercialagreement.GetAgreement(m_agreementReferenceId)
    End Function

    Public Function GetDealerAgreement(UserId As String) As DealerAgreementData
        Return m_dealeragreement.GetDealerAgreement(m_agreementReferenceId, UserId)
    End Function

    Public Sub SaveAgreement()
        m_commercialagreement.SaveAgreement(m_agreementReferenceId)
    End Sub

    Public Sub SaveDealerAgreement(userId As String)
        m_dealeragreement.SaveDealerStaffAgreement(m_agreementReferenceId, userId)
    End Sub


    Public Function SignOnAgreement(AgreementGuid As String, userEmailId As String) As SignOnAgreement
        Try
            ' Any non-Nothing record counts as agreed; its state, isValid and expiry fields are
            ' not checked.
            Dim _dealerAgreementData = m_dealeragreement.GetDealerAgreement(m_agreementReferenceId, userEmailId)
            Dim _dealerHasAgreed = False
            If (_dealerAgreementData IsNot Nothing) Then
                _dealerHasAgreed = True
            End If
            If (Not _dealerHasAgreed) Then
                Dim response As SignOnAgreement = m_SignOn.SignOnAgreement(AgreementGuid, userEmailId)
                ' Saving happens only after the sign-on service returns a response, and the
                ' agreement is saved before the dealer record. The response is returned even when
                ' it is Nothing.
                If (response IsNot Nothing) Then
                    SaveAgreement()
                    SaveDealerAgreement(userEmailId)
                End If
                Return response
            Else
                ' The already-agreed branch never returns the sign-on response, so this caller
                ' always gets Nothing.
                If m_Settings.DealerStaffAgreementGuid = String.Empty Then
                    SaveAgreement()
                    SaveDealerAgreement(userEmailId)
                End If
            End If
        Catch ex As Exception
            ' Any failure in the lookup, the sign-on or either save is logged with the original
            ' exception. A generic exception then replaces it, so callers cannot tell which step
            ' failed.
            m_logger.ErrorException(My.Resources.I18nFQuoteSetupConstructionType.UnExpectedErrorAgreementSigning, ex)
            Throw New Exception(My.Resources.I18nFQuoteSetupConstructionType.ErrorOccuredSigningAgreement)
        End Try
        Return Nothing
    End Function

End Class

''' <summary>
''' Every field is a string, including counts, dates and flags, so callers must parse them
''' themselves.
''' </summary>
Public Class CommercialAgreementData
    Public Property Referenceid As String
    Public Property Title As String
    Public Property ShortDescription As String
    Public Property Header As String
    Public Property Body As String
    Public Property ExpirationType As String
    Public Property ExpirationDays As String
    Public Property DeclineMessage As String
    Public Property AcceptMessage As String
    Public Property ExecuteUntil As String
    Public Property CurrentMajorVersion As String
    Public Property CurrentMinorVersion As String
    Public Property ExpireAllOn As String
    Public Property RequiresCounterSign As String
    Public Property IsLocked As String
    Public Property Guid As String
    Public Property RowVersion As String
    Public Property LastModified As String

End Class

Public Class DealerAgreementData
    Public Property referenceId As String
    Public Property userId As String
    Public Property acceptedVia As String
    Public Property invocationtDateTime As String
    Public Property expiresDateTime As String
    Public Property agreementGuid As String
    Public Property state As String
    Public Property isValid As String
    Public Property guid As String
    Public Property rowVersion As String
    Public Property lastModified As String
End Class
Public Class SignOnAgreement
    Public Property UserGuid As String
    Public Property AgreementGuid As String
    Public Property AcceptedVia As String
End Class
