' Declares the fields, constants, events and Win32 imports for an MDI child form that works with
' quotes and exposes its tool strip through IMdiChildToolStrip. Catalog, configuration, customer,
' quote, order engine and settings services are all taken from the shared QuickQuote container
' when the form is created. The form also holds string keys for export file properties, names for
' its tool strip entries, flags for refresh, filter and mouse state, and a list of imported quote
' numbers. It raises tool strip visibility and status events and can call ShowWindow and
' SetForegroundWindow to show and focus other windows.
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms.ListViewItem
Imports Infralution.Localization
Imports Infralution.Localization.Resources
Imports EltaVex.QuickQuote.Migration
Imports EltaVex.QuickQuote.Reports
Imports NLog

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FOpenQuotes
    Inherits Form
    Implements IMdiChildToolStrip

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents uxHelpExportToQQL As System.Windows.Forms.ToolStripMenuItem

#End Region

#Region " Private Constants - XBI Export File Properties"
    Private Const mc_EXBIITEMS As String = "items"

    Private Const mc_EXBINOEXPORT As String = "noexport"
    Private Const mc_EXBINOPRINT As String = "noprint"
    Private Const mc_EXBINOTRANSFER As String = "notransfer"

    Private Const mc_EXBIQUOTECATALOGS As String = "quotecatalogs"
    Private Const mc_EXBIQUOTECREATED As String = "quotecreated"
    Private Const mc_EXBIQUOTEMODIFIED As String = "quotemodified"
    Private Const mc_EXBIQUOTENUMBER As String = "quotenumber"
    Private Const mc_EXBIQUOTESTATUS As String = "quotestatus"
#End Region

#Region " Private Constants - Control Names"

    ''' <summary>
    ''' Every value in this group is distinct, so looking up a control by one of these names finds
    ''' at most one entry. The separators get their own names, Sep1 to Sep5, so they can be found
    ''' the same way.
    ''' </summary>
    Private Const kmsNewQuote As String = "NewQuote"
    Private Const kmsEditQuote As String = "EditQuote"
    Private Const kmsCloneQuote As String = "CloneQuote"
    Private Const kmsDeleteQuote As String = "DeleteQuote"
    Private Const kmsSeparator1 As String = "Sep1"
    Private Const kmsSeparator2 As String = "Sep2"
    Private Const kmsEditCustomers As String = "EditCustomers"
    Private Const kmsEditSalesReps As String = "EditSalesReps"
    Private Const kmsEditZip As String = "EditZip"
    Private Const kmsEditOptions As String = "EditOptions"
    Private Const kmsSeparator3 As String = "Sep3"
    Private Const kmsFilter As String = "DisplayFilter"
    Private Const kmsSeparator4 As String = "Sep4"
    Private Const kmsHelp As String = "DisplayHelp"
    Private Const kmsTransmitOrder As String = "TransmitOrder"
    Private Const kmsConverttoOrder As String = "ConverttoOrder"

    Private Const kmsWarranty As String = "DisplayWarranty"
    Private Const kmsOrderStatus As String = "OrderStatus"

    Private Const kmsPrintQuote As String = "PrintQuote"
    Private Const kmsSeparator5 As String = "Sep5"
    Private Const kmsImportQuote As String = "ImportQuote"
    Private Const kmsUnlockQuote As String = "UnlockQuote"

#End Region

    Private _progressForm As ProgressForm

#Region "Private Declarations "

    Private m_archiveFolder As String
    Private m_importFiles As List(Of String)
    Private m_refreshingListOfQuotes As Boolean
    Private m_loadingFilter As Boolean
    Private m_mouseDownX As Integer
    Private m_mouseDownY As Integer
    Private m_orderStatus As Boolean
    Private m_hasProdIncidentGroups As Boolean
    Private m_hasReplacementOrderGroups As Boolean
#End Region

    Private m_listViewComparer As ListViewComparer

#Region "Interfaces "

    ''' <summary>
    ''' Field initializers run each time an instance is constructed, before the constructor body and
    ''' InitializeComponent. So QQContainer and its members must be set up before any FOpenQuotes is
    ''' created. This field is Public while the other service fields are Private.
    ''' </summary>
    Public m_catalogManager As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
    Private m_config As EltaVex.QuickQuote.Interfaces.IConfiguration = MyQuickQuoteContainerProperty.QQContainer.Configuration
    Private m_currentUICulture As String = String.Empty
    ''' <summary>
    ''' The customer and quote collections are read through OrderEngine once, at construction, and
    ''' are not read again by these initializers.
    ''' </summary>
    Private m_customers As EltaVex.QuickQuote.Interfaces.OrderEngine.ICustomerCollection = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Customers
    Private m_orderEngine As EltaVex.QuickQuote.Interfaces.OrderEngine.IOrderEngine = MyQuickQuoteContainerProperty.QQContainer.OrderEngine
    Private m_quotes As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuoteCollection = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Quotes
    Private m_settings As EltaVex.QuickQuote.Interfaces.ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
    ''' <summary>
    ''' GetCurrentClassLogger names the logger after this class, so NLog rules keyed on the class
    ''' name apply to it.
    ''' </summary>
    Private m_logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region "Control variables "

    'new controls
    Private m_importedUnopenedQuoteNumbers As New List(Of String)

#End Region

    Public Event ToolStripVisibleChanged As IMdiChildToolStrip.ToolStripVisibleChangedEventHandler Implements IMdiChildToolStrip.ToolStripVisibleChanged
    Public Event StatusUpdate As StatusUpdateEventHandler

    ''' <summary>
    ''' These values match the Win32 ShowWindow commands SW_HIDE, SW_SHOWNORMAL, SW_SHOWMINIMIZED
    ''' and SW_SHOWMAXIMIZED. They are passed as the showCmd argument below.
    ''' </summary>
    Private Const showWindow_hide As UInt32 = 0
    Private Const showWindow_normal As UInt32 = 1
    Private Const showWindow_minimized As UInt32 = 2
    Private Const showWindow_maximized As UInt32 = 3

    ''' <summary>
    ''' Declare Auto lets the runtime pick the ANSI or Unicode entry point. ShowWindow's result
    ''' tells whether the window was visible before the call, not whether the call succeeded.
    ''' </summary>
    Private Declare Auto Function ShowWindow Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal showCmd As UInt32) As Boolean
    ''' <summary>
    ''' SetForegroundWindow returns False when Windows refuses to move the window to the foreground.
    ''' </summary>
    Private Declare Auto Function SetForegroundWindow Lib "user32.dll" (ByVal hwnd As IntPtr) As Boolean
End Class
