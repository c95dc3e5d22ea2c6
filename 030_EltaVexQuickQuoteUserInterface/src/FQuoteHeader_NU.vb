' Declares the state of a partial Windows Forms form: text constants for a default country, two
' country keys and two address labels, flags for which kinds of information changed, references to
' catalog, settings, customer and state collections, and a detail-to-line-item map. Its only
' behavior is the Dispose override, which frees the designer's component container before the base
' form cleans up.
Option Explicit On
Option Strict Off

Imports System.ComponentModel
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports OrderEngine = EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.UI.Presenters
Imports EltaVex.UI.Presenters.Models
Imports NLog
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FQuoteHeader_NU
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Constants"

    Private Const C_DEFAULT_COUNTRY As String = "UNITED STATES"
    Private Const C_KEY_SHIPTOCOUNTRY As String = "ShipToCountry"
    Private Const C_KEY_SOLDTOCOUNTRY As String = "SoldToCountry"
    ''' <summary>
    ''' VB string literals have no escape sequences, so the backslash shows as typed.
    ''' </summary>
    Private Const C_STATE_LABEL As String = "St.\Prov.:"
    Private Const C_ZIP_LABEL As String = "Zip\PC:"

#End Region

#Region "Class Level Variable Declarations"

    Private m_discounts As DiscountRepository

    Private m_focusControls As Control()

    Private m_infoChanged As Boolean
    Private m_loading As Boolean
    Private m_needsReprice As Boolean
    Private m_taxInfoChanged As Boolean
    Private m_soldToNameChanged As Boolean
    Private m_shipToNameChanged As Boolean
    Private m_billingAddrSameAsSoldTo As Boolean
    Private m_shipToSameAsSold As Boolean
    Private m_endCustomerIdChanged As Boolean
    Private m_activeCatalog As ICatalog
    Private m_quote As Interfaces.OrderEngine.IQuote
    Private m_prevSelectedItem As String
    Private m_chargesInfoChanged As Boolean
    Private m_catalogManager As Interfaces.CatalogManager.ICatalogManager
    Private m_settings As ISettings
    Private m_customers As Interfaces.OrderEngine.ICustomerCollection
    Private m_states As Interfaces.OrderEngine.IStateCollection

    ''' <summary>
    ''' Unless the detail type overrides equality, keys match by reference.
    ''' </summary>
    Private m_lineitems As Dictionary(Of Interfaces.OrderEngine.IDetail, ILineItem)
    Private m_previousCustomerId As String
    Private m_previousPaymentType As Integer
    Private m_useEndCustDiscountChanged As Boolean
    Private m_boldFont As Font
    Private m_soldToCustomerFooter As String
#End Region

#Region "Methods"

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' components stays Nothing when the designer added none, hence the check; this cleanup
        ' runs only on an explicit dispose, never from a finalizer.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths, so the form's controls and handle are released either
        ' way.
        MyBase.Dispose(Disposing)
    End Sub

#End Region
End Class
