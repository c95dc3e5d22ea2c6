' Moves quote preference flags between the panel's checkboxes, a shared FOptionsData object and an
' ISettings store. LoadOptions fills the checkboxes from the data, UpdateOptionsInMemory copies
' them back, and TrySaveToDisk copies the data into the settings. Edits only reach the settings if
' UpdateOptionsInMemory runs before TrySaveToDisk. Errors in the first two methods go to the
' HuntERR31 handler, while saving reports failure through a string.
Imports EltaVex.QuickQuote.Interfaces

Namespace Controls
Public Class QuotePreferencesOptionsPanel : Inherits FOptionsUserControlBase

    Public Const UserControlName As String = "QuotePreferencesOptionsPanel"

    ''' <summary>
    ''' Supplied by the caller and written to directly, so the caller sees updated values without
    ''' copying them back.
    ''' </summary>
    Private m_data As FOptionsData

#Region " Constructors, Destructors, and Base Subs/Functions "

    Public Sub New(ByVal myData As FOptionsData)
        m_data = myData
        Me.InitializeComponent()
    End Sub

#End Region

#Region " Public Subs/Functions "

    Public Overrides Sub LoadOptions()
        On Error GoTo ErrHandler

        uxAutoCustomerImportCheckBox.Checked = m_data.AutoImportCustomers
        uxCopyOrderNoToPoOnConvertToOrderCheckBox.Checked = m_data.CopyOrderNumberToPoOnConvertToOrder

        uxImportAsQuotesCheckBox.Checked = m_data.ImportAsQuotes
        uxQuoteScreenAutoShowHeaderCheckBox.Checked = m_data.QuoteScreenAutoShowHeader
        uxRequirePoToExportToJwCheckBox.Checked = m_data.RequirePoForExportToJw

        uxShowListAndNetPriceOnQuoteCheckBox.Checked = m_data.ShowListAndNetPricesOnQuote
        uxVerifySupplierCheckBox.Checked = m_data.QuoteVerifySuppliersOnOpen
        uxPromptForConstructionTypeOnCreateCheckBox.Checked = m_data.PromptForConstructionTypeOnCreate
        uxRequireCustomerInformationOnQuotes.Checked = m_data.RequireCustomerInformationOnQuotes

        ' The discount checkbox is loaded here because its visibility is set from the license at
        ' the same time.
        UpdateAutoApplyCustomerDiscountUI()

        Exit Sub
ErrHandler:
        ' When ErrMustStop returns True, Resume runs the failing statement again. Otherwise
        ' ErrorIn records the error under this method's name.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuotePreferencesOptionsPanel.LoadOptions", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Overrides Function UpdateOptionsInMemory() As Boolean
        On Error GoTo ErrHandler
        With m_data
            .AutoImportCustomers = uxAutoCustomerImportCheckBox.Checked
            .CopyOrderNumberToPoOnConvertToOrder = uxCopyOrderNoToPoOnConvertToOrderCheckBox.Checked
            .ImportAsQuotes = uxImportAsQuotesCheckBox.Checked
            .QuoteVerifySuppliersOnOpen = uxVerifySupplierCheckBox.Checked
            .QuoteScreenAutoShowHeader = uxQuoteScreenAutoShowHeaderCheckBox.Checked
            .RequireCustomerInformationOnQuotes = uxRequireCustomerInformationOnQuotes.Checked

            .RequirePoForExportToJw = uxRequirePoToExportToJwCheckBox.Checked
            ' This checkbox is read even when hidden, so the value loaded from m_data is written
            ' back unchanged.
            .AutoApplyEndCustomerDiscount = uxAutoApplyCustomerDiscountCheckBox.Checked
            .ShowListAndNetPricesOnQuote = uxShowListAndNetPriceOnQuoteCheckBox.Checked
            .PromptForConstructionTypeOnCreate = uxPromptForConstructionTypeOnCreateCheckBox.Checked
        End With

        ' Returning here keeps the success path out of the handler. If ErrorIn returns instead,
        ' the function ends with the Boolean default, False.
        Return True
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuotePreferencesOptionsPanel.UpdateOptionsInMemory", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Reads only m_data, never the controls. errorDescription is assigned only when an exception
    ''' is caught, and it gets the full exception text.
    ''' </summary>
    Public Overrides Function TrySaveToDisk(ByVal midevioSettings As ISettings, ByRef errorDescription As String) As Boolean
        Try
            With m_data
                midevioSettings.AutoImportCustomers = .AutoImportCustomers
                midevioSettings.CopyOrderNumberToPoOnConvertToOrder = .CopyOrderNumberToPoOnConvertToOrder
                midevioSettings.ImportAsQuotes = .ImportAsQuotes
                midevioSettings.QuoteVerifySuppliersOnOpen = .QuoteVerifySuppliersOnOpen
                midevioSettings.QuoteScreenAutoShowHeader = .QuoteScreenAutoShowHeader
                midevioSettings.RequirePoForExportToJw = .RequirePoForExportToJw
                midevioSettings.AutoApplyEndCustomerDiscount = .AutoApplyEndCustomerDiscount
                midevioSettings.ShowListAndNetPricesOnQuote = .ShowListAndNetPricesOnQuote
                midevioSettings.PromptForConstructionTypeOnCreate = .PromptForConstructionTypeOnCreate
                midevioSettings.RequireCustomerInformationOnQuotes = .RequireCustomerInformationOnQuotes
            End With

            Return True
        Catch ex As Exception
            errorDescription = ex.ToString
            Return False
        End Try
    End Function

#End Region

#Region " Private Subs/Functions "
    Private Sub UpdateAutoApplyCustomerDiscountUI()
        On Error GoTo ErrHandler
        With m_data
            ' Shown only when the license is valid, order-center mode is off and the customer
            ' number matches "SALES" ignoring case. For example, "sales" shows the option, but
            ' "SALES1" hides it.
            Dim visible As Boolean = (.License.IsLicenseValid() AndAlso Not .License.OrderCenterMode AndAlso String.Equals(.License.CurrentCustomerNumber, "SALES", StringComparison.OrdinalIgnoreCase))

            uxQuoteSalesLicenseOptionsLabel.Visible = visible
            uxQuoteSalesLicenseOptionsLineLabel.Visible = visible
            uxAutoApplyCustomerDiscountCheckBox.Visible = visible
            ' Set whatever the visibility, so a hidden checkbox still carries the stored value for
            ' UpdateOptionsInMemory.
            uxAutoApplyCustomerDiscountCheckBox.Checked = .AutoApplyEndCustomerDiscount
        End With
        Exit Sub
ErrHandler:
        ' The same retry-or-record pattern as LoadOptions. After ErrorIn returns, the routine
        ' simply ends, which can leave the labels and checkbox partly updated.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuotePreferencesOptionsPanel.UpdateAutoApplyCustomerDiscountUI", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
#End Region
End Class
End Namespace
