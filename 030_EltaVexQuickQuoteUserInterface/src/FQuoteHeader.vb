' Holds the designer-generated base of a quote-header form: disposal of the designer's component
' container, plus constants and per-form state covering country defaults, address labels, the
' quote, catalog, discounts and change flags.
Imports EltaVex.QuickQuote.CrossCutting

Imports QuickQuote.CommonMethods
Imports NLog

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class FQuoteHeader
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Components are released only on an explicit Dispose, since during finalization other
        ' managed objects may already be gone.
        If Disposing Then
            ' The container stays Nothing when the designer added no components, so this check
            ' avoids a null call.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs in both cases, so the form's own window resources are released either
        ' way.
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private Const C_DEFAULT_COUNTRY As String = "UNITED STATES"
    Private Const C_KEY_SHIPTOCOUNTRY As String = "ShipToCountry"
    Private Const C_KEY_SOLDTOCOUNTRY As String = "SoldToCountry"
    ''' <summary>
    ''' VB strings treat backslash literally, so this label shows "St.\Prov.:" exactly.
    ''' </summary>
    Private Const C_STATE_LABEL As String = "St.\Prov.:"
    Private Const C_ZIP_LABEL As String = "Zip\PC:"

    Private m_SelectedBuildingType As OrderEngine.BuildingTypes
    Private m_SelectedConstructionType As OrderEngine.ConstructionTypes
    Private m_discounts As DiscountRepository
    Private m_focusControls As Control()
    ''' <summary>
    ''' All Boolean flags start False, and Integer and String fields start at 0 and Nothing, until
    ''' assigned.
    ''' </summary>
    Private m_infoChanged As Boolean
    Private m_loading As Boolean
    Private m_needsReprice As Boolean
    Private m_taxInfoChanged As Boolean
    Private m_soldToNameChanged As Boolean
    Private m_shipToNameChanged As Boolean
    Private m_billingAddrSameAsSoldTo As Boolean
    Private m_shipToSameAsSold As Boolean
    Private m_endCustomerIdChanged As Boolean
    Private m_activeCatalog As Interfaces.CatalogManager.ICatalog
    Private m_quote As Interfaces.OrderEngine.IQuote
    Private m_prevSelectedItem As String
    Private m_chargesInfoChanged As Boolean
    Private m_lineitems As Dictionary(Of Interfaces.OrderEngine.IDetail, Interfaces.Attributer.ILineItem)
    Private m_previousCustomerId As String
    Private m_previousPaymentType As Integer
    Private m_useEndCustDiscountChanged As Boolean
    Private m_soldToCustomerFooter As String
    Private prevBuildingIndex As Integer
    Private prevConstructionIndex As Integer
End Class
