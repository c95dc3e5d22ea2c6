' Declares the state of a Windows Forms dialog: disposal of its designer component container,
' header texts and pixel widths for a service-part results list, the catalog, quote and line-item
' references it works on, several timers, and two public events. The menu item, timers and
' calculator form are declared WithEvents, so methods of this class can handle their events
' through Handles clauses.
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.UserInterface.FDrawing
Imports EltaVex.QuickQuote.Interfaces.UserInterface
Imports EltaVex.QuickQuote.BL.Logging


<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FItem
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The container is released only on explicit disposal; during finalization (Disposing
        ' False) managed components are left alone, and the Nothing check covers a form that never
        ' created a container.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs in every case, after the components are released.
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents uxHelpEgressCalculatorMenuItem As System.Windows.Forms.ToolStripMenuItem


#Region "Member Variables"

    '/ Service Part Results Header Fields
    Private ReadOnly kmsSPDescriptionColumnText As String
    ''' <summary>
    ''' ReadOnly, so these header texts can be assigned only at declaration or in a constructor of
    ''' this class.
    ''' </summary>
    Private ReadOnly kmsSPItemNoColumnText As String
    Private ReadOnly kmsSPUOMColumnText As String


    Private ReadOnly kmsSPLeadTimeColumnText As String
    Private ReadOnly kmsSPPriceColumnText As String

    'Part number lookup window width & height
    Private Const kmnSPDescriptionColumnPxWidth As Int32 = 175
    ''' <summary>
    ''' Together with the 175-pixel description width, the five column widths sum to 373 pixels (175
    ''' + 60 + 40 + 43 + 55).
    ''' </summary>
    Private Const kmnSPItemNoColumnPxWidth As Int32 = 60
    Private Const kmnSPUOMColumnPxWidth As Int32 = 40


    Private Const kmnSPLeadTimeColumnPxWidth As Int32 = 43
    Private Const kmnSPPriceColumnPxWidth As Int32 = 55


    Private m_catalog As ICatalog
    Private m_productGroup As IProductGroup

    Private m_quote As IQuote
    Private m_detail As IDetail

    ''' <summary>
    ''' Keyed by IDetail, so each detail maps to at most one line item, and adding an existing key
    ''' with Add throws.
    ''' </summary>
    Private m_lineItems As Dictionary(Of IDetail, ILineItem)
    Private m_lineItem As ILineItem
    Private m_lineitemBackupToRestoreWhenCancelIsClicked As ILineItem
    Private m_parentLineItem As ILineItem
    Private m_parentDetail As IDetail

    Private WithEvents m_genericTimer As Timer
    Private WithEvents m_bookCodeTimer As Timer
    Private WithEvents m_partNumberTimer As Timer
    Private WithEvents m_filterDescriptionTimer As Timer
    Private WithEvents m_attrChangedTimer As Timer
    Private WithEvents m_startupTimer As Timer
    Private WithEvents m_servicePartsSelectionChangedTimer As Timer
#End Region

    Private m_partsListData As DataTable

    'Variables used to reset combobox styles if requested values do not populate

    Private m_listViewComparer As ListViewComparer

    Private m_filterComboBoxes As List(Of ComboBox)

    Private WithEvents m_calculatorForm As FCalculator

    Public Event ShowUserWarning As ShowUserWarningEventHandler
    Public Event RefreshQuoteScreen As RefreshQuoteScreenEventHandler

End Class
