' Holds the designer-managed half of a Windows Forms setup form: a Dispose override, the controls
' for the finished, order-transfer and address-entry panels, and private state fields. Dispose
' releases the designer's component container before handing off to the base Form. The fields keep
' page sequences, a current-page number, a cancel flag, and references to license, catalog
' manager, configuration, order engine and settings interfaces.
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UIManager

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FSetup
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer


    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only on an explicit Dispose call, not from the finalizer; managed
        ' components are released only then, because during finalization they may already have
        ' been collected.
        If Disposing Then
            ' components stays Nothing when the designer never created a container, so this check
            ' avoids a NullReferenceException.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' Runs whatever the value of Disposing, so the base Form always gets to release its window
        ' handle and child controls.
        MyBase.Dispose(Disposing)
    End Sub
    ''' <summary>
    ''' Declared without WithEvents, so no Handles clause can attach to it, unlike the controls
    ''' below.
    ''' </summary>
    Private ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' WithEvents lets handler methods bind to these controls through Handles clauses.
    ''' </summary>
    Private WithEvents uxFinishedLabel As System.Windows.Forms.Label
    Private WithEvents uxFinishedPanel As System.Windows.Forms.Panel
    Private WithEvents uxROEAddressTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxROEZipTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxROEStateTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxROECityTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxROECompanyNameTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A MaskedTextBox limits phone entry to its configured input mask.
    ''' </summary>
    Private WithEvents uxROEPhoneTextBox As System.Windows.Forms.MaskedTextBox
    Private WithEvents uxROEPhoneLabel As System.Windows.Forms.Label
    Private WithEvents uxROEZipLabel As System.Windows.Forms.Label
    Private WithEvents uxROEStateLabel As System.Windows.Forms.Label
    Private WithEvents uxROECityLabel As System.Windows.Forms.Label
    Private WithEvents uxROEAddressLabel As System.Windows.Forms.Label
    Private WithEvents uxROECompanyNameLabel As System.Windows.Forms.Label
    Private WithEvents uxOrderTransferInfoLabel As System.Windows.Forms.Label
    Private WithEvents uxPictureBox As System.Windows.Forms.PictureBox
    Private WithEvents uxOrderTransferInfoPanel As System.Windows.Forms.Panel
    Private WithEvents uxOrderTransferCheckedListBox As System.Windows.Forms.CheckedListBox
    Private WithEvents uxOrderTransferNoRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxOrderTransferYesRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxOrderTransfersLabel As System.Windows.Forms.Label
    Private WithEvents uxOrderTransfersPanel As System.Windows.Forms.Panel

#Region "Variable Declarations"

    ''' <summary>
    ''' The list and the array both hold EWizardPages values, and both start as Nothing until
    ''' assigned.
    ''' </summary>
    Private m_pageList As List(Of EWizardPages)
    Private maiPages() As EWizardPages
    Private mbSuppliersNeeded As Boolean
    Private mbWasCancelled As Boolean
    Private m_CurrentPage As Integer
    Private mrFocusedControl As Control

    ''' <summary>
    ''' These are the ASCII codes for space, A, Z, a and z; for example, 65 through 90 spans the 26
    ''' uppercase letters.
    ''' </summary>
    Private Const mc_AscSpace As Byte = 32
    Private Const mc_AscAupper As Byte = 65
    Private Const mc_AscZupper As Byte = 90
    Private Const mc_AscAlower As Byte = 97
    Private Const mc_AscZlower As Byte = 122

    ''' <summary>
    ''' A section name and the two key names filed under it.
    ''' </summary>
    Private Const mc_SECTION_NETWORKINFO As String = "NetworkInfo"
    Private Const mc_KEY_USENETWORKDB As String = "UseNetworkDB"
    Private Const mc_KEY_NETWORKPROPERTYDATA As String = "NetworkPropertyData"

    Private msQuotesDB As String
    Private mrLicense As ILicense
    Private masSelectedEntities As String()
    Private mrWebRequest As HttpRequest
    Private msLicenseXML As String
    Private msLicenseXMLCustNo As String
    Private mrCatalogManager As ICatalogManager
    Private mrConfig As IConfiguration
    Private mrOrderEngine As IOrderEngine
    Private mrSettings As ISettings
    ''' <summary>
    ''' Each list is Nothing until code creates it, so it must be created before anything is added.
    ''' </summary>
    Private m_supplierLabels As List(Of Label)
    Private m_supplierComboBoxes As List(Of ComboBox)
    Private m_stepsPanels As List(Of Panel)
    Private m_stepsPictureBoxes As List(Of PictureBox)

#End Region

#Region "Control Visible Wrappers"

#Region "Intro Panel Wrappers"

#End Region

#Region "Supplier List Panel Wrappers"

#End Region

#Region "Quotes DB Panel Wrappers"

#End Region

#Region "Order Transfer Info Panel Wrappers"

#End Region

#Region "Order Transfers Panel Wrappers"

#Region "Release Order Email Wrappers"


#End Region

#Region "ROE Address Wrappers"


#End Region


#End Region

#Region "Directories Panel Wrappers"

#End Region

#Region "Navigation Panel Wrappers"

#End Region

#End Region

#Region "Functions"

#End Region

End Class
