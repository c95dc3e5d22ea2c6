' Shows a commercial agreement fetched through CommercialTrackingAgreement in a modal dialog and
' records whether the user accepted it. InitializeObject must run first: it loads the title and
' body and sets IsAgreementFetched, and both button handlers read the data it stores. OK signs the
' agreement with the customer e-mail address from settings, Cancel declines, and callers read the
' result from IsAgreementApproved.
Imports EltaVex.QuickQuote.UIManager

Friend Class FCommercialAgreement
    Implements ICommercialAgreementDialog

#Region " Members Variable Declarations "
    Private m_orderCtrCustomerChanged As Boolean
    Private m_caption As String
    Private m_selectedOrderCtrCustomer As String
    Private m_title As String
    Private m_settings As Interfaces.ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
    Private m_CommercialTrackingAgreement As CommercialTrackingAgreement
    Private m_IsAgreementFetched As Boolean
    Private m_CommercialAgreementData As CommercialAgreementData
#End Region

#Region " Member Properties "
    Public Property IsAgreementFetched As Boolean Implements ICommercialAgreementDialog.IsAgreementFetched
        Get
            Return m_IsAgreementFetched
        End Get
        Set(value As Boolean)
            m_IsAgreementFetched = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_orderCtrCustomerChanged; it becomes True only after SignOnAgreement returns
    ''' without an exception.
    ''' </summary>
    Public Property IsAgreementApproved As Boolean Implements ICommercialAgreementDialog.IsAgreementApproved
        Get
            Return m_orderCtrCustomerChanged
        End Get
        Set(value As Boolean)
            m_orderCtrCustomerChanged = value
        End Set
    End Property
#End Region

#Region " Public Methods "
    Sub InitializeObject()
        Try
            m_CommercialTrackingAgreement = New CommercialTrackingAgreement()
            m_CommercialAgreementData = m_CommercialTrackingAgreement.GetAgreement()
            uxCommercialAgreementHeaderLabel.Text = m_CommercialAgreementData.Title
            uxCommercialAgreementBodyText.Text = m_CommercialAgreementData.Body
            m_IsAgreementFetched = True
            uxOkButton.Focus()
        Catch ex As Exception
            ' On any failure while fetching, the message is shown, both flags are cleared and the
            ' form is closed.
            CustomControls.TaskDialog.TaskDialog.Show(String.Join(vbCrLf, ex.Message), MsgBoxStyle.Information, My.Application.Info.Title)
            m_IsAgreementFetched = False
            m_orderCtrCustomerChanged = False
            Me.Close()
        End Try
    End Sub

    Private Function IOrderCenterCustomerDialog_ShowDialog() As DialogResult Implements ICommercialAgreementDialog.ShowDialog
        On Error GoTo ProcFail

        Return MyBase.ShowDialog()

        Exit Function
ProcFail:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FOrderCenterCustomer.IOrderCenterCustomerDialog_ShowDialog")
    End Function

#End Region

#Region " Event Handler "

    Private Sub uxOkButton_Click(sender As Object, e As EventArgs) Handles uxOkButton.Click
        ' Comparing a String with Nothing treats Nothing as empty, so the accept message appears
        ' only when it has text, and before the sign-on call.
        If m_CommercialAgreementData.AcceptMessage <> Nothing Then
            CustomControls.TaskDialog.TaskDialog.Show(m_CommercialAgreementData.AcceptMessage, MsgBoxStyle.DefaultButton2, "User agreement accept message")
        End If
        Try
            m_CommercialTrackingAgreement.SignOnAgreement(m_CommercialAgreementData.Guid, m_settings.CustEmailAddress)
            Me.IsAgreementApproved = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            CustomControls.TaskDialog.TaskDialog.Show(String.Join(vbCrLf, ex.Message), MsgBoxStyle.Information, My.Application.Info.Title)
            Me.IsAgreementApproved = False
            ' DialogResult is OK on this failure path too, so only IsAgreementApproved tells
            ' acceptance apart.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End Try
    End Sub

    Private Sub uxCancelButton_Click(sender As Object, e As EventArgs) Handles uxCancelButton.Click
        On Error GoTo ProcFail
        ' As with the accept message, an empty decline message is skipped.
        If m_CommercialAgreementData.DeclineMessage <> Nothing Then
            CustomControls.TaskDialog.TaskDialog.Show(m_CommercialAgreementData.DeclineMessage, MsgBoxStyle.DefaultButton2, "User agreement declined")
        End If
        Me.IsAgreementApproved = False
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
        Exit Sub
ProcFail:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FOrderCenterCustomer.uxCancelButton_Click(sender,e)", New Object() {sender, e})
        UIManager.ErrorFunctions.HandleError()

    End Sub

#End Region

End Class
