' Shows a modal dialog that collects a user email address and stores it in the shared settings.
' Callers call InitializeObject first, which sets the instruction label and records the building
' and construction types, and then ShowDialog. OK writes the typed address to the settings, sets
' IsUserEmailSaved, and closes with an OK result. Cancel closes with a Cancel result and changes
' nothing.
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Friend Class FDealerStaffEmail
    Inherits Form
    Implements IDealerStaffEmailDialog
    ''' <summary>
    ''' Taken from the shared container when the form is built; the OK handler writes the entered
    ''' address into this object.
    ''' </summary>
    Private m_settings As Interfaces.ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
    Private m_constructionType As ConstructionTypes = ConstructionTypes.ctNoCallNoSketch
    Private m_buildingType As BuildingTypes = BuildingTypes.None
    ''' <summary>
    ''' Only the OK handler sets this to True, so after the dialog closes it stays False on Cancel
    ''' or any other close.
    ''' </summary>
    Public IsUserEmailSaved As Boolean

    Public Sub InitializeObject(buildingType As BuildingTypes, constructionType As ConstructionTypes) Implements IDealerStaffEmailDialog.InitializeObject
        On Error GoTo ErrHandler
        uxUserEmailAddressInstructionLabel.Text = My.Resources.I18nFQuoteSetupConstructionType.UserUniqueEmailAddressInstuctionText


        m_constructionType = constructionType
        m_buildingType = buildingType

        Exit Sub
ErrHandler:
        ' When ErrMustStop returns True, Resume runs the failing statement again; otherwise the
        ' error goes to ErrorIn.
        If ErrMustStop() Then Resume
        ErrorIn("FOrderCenterCustomer.InitializeObject(title,caption)", New Object() {"", ""}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Function IDealerStaffEmailDialog_ShowDialog() As DialogResult Implements IDealerStaffEmailDialog.ShowDialog
        On Error GoTo ErrHandler
        ' The result comes from the button handlers, which set DialogResult before closing.
        Return ShowDialog()
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOrderCenterCustomer.IOrderCenterCustomerDialog_ShowDialog", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Sub uxOkButton_Click(sender As Object, e As EventArgs) Handles uxOkButton.Click
        On Error GoTo ErrHandler
        ' The text is stored exactly as typed, with no format check here, so an empty box saves an
        ' empty address.
        m_settings.CustEmailAddress = txtUserEmail.Text
        IsUserEmailSaved = True

        DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOrderCenterCustomer.uxOkButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxCancelButton_Click(sender As Object, e As EventArgs) Handles uxCancelButton.Click
        On Error GoTo ErrHandler
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOrderCenterCustomer.uxCancelButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub
End Class
