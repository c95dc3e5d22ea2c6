#Region " Imports "

Imports EltaVex.CustomValueTypes
Imports EltaVex.Utilities
Imports EltaVex.WinForms
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

#End Region ' Imports

#Region " FQuote "
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class FQuote
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Private and not WithEvents, so no method can bind its events with a Handles clause; only
    ''' AddHandler could.
    ''' </summary>
    Private ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents uxHelpEgressCalculatorMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents uxWeightedAverageGroupBox As Windows.Forms.GroupBox
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents SHGCWeightedAverage As Windows.Forms.TextBox
    Friend WithEvents SHGC As Windows.Forms.Label
    Friend WithEvents UFactorAverageWeight As Windows.Forms.TextBox

#Region " Declarations "

#Region " Fields "

    Private m_quote As IQuote
    Private m_isNewQuote As Boolean

    ''' <summary>
    ''' Because the field is WithEvents, every assignment moves any handler declared with Handles
    ''' m_postFormLoadTimer from the old timer to the new one. Assigning Nothing leaves the handler
    ''' unbound.
    ''' </summary>
    Private WithEvents m_postFormLoadTimer As Timer
    ''' <summary>
    ''' Same WithEvents rule as the post-load timer: replacing this instance rewires its Handles
    ''' handlers.
    ''' </summary>
    Private WithEvents m_listViewScrollTimer As Timer

    'Cache of currently active item templates.
    Private m_itemTemplates As IQuote

    'Cache of currently active catalog.
    'NOTE: In theory this is only really beneficial when the same catalog is being used to load different quotes.
    Private m_activeCatalog As ICatalog

    'Cache of item line item objects for lines with quote detail.

    'Settings.
    Private m_quoteSettings As IQuoteSettings
    ''' <summary>
    ''' StringDictionary keys are case-insensitive. They are stored lowercased, so keys "Warn" and
    ''' "warn" share one entry, and Keys returns lowercase text. Reading a missing key yields
    ''' Nothing instead of throwing.
    ''' </summary>
    Private m_userWarningMessages As Specialized.StringDictionary

#End Region ' Fields

#End Region ' Declarations

    Private m_ignoreSoldToCustomerSelectedIndexChanged As Boolean

    ''' <summary>
    ''' Holds the enum's zero value until assigned, whether or not that value is a named member.
    ''' </summary>
    Private m_SelectedBuildingType As OrderEngine.BuildingTypes
    ''' <summary>
    ''' Same zero starting value as m_SelectedBuildingType.
    ''' </summary>
    Private m_SelectedConstructionType As OrderEngine.ConstructionTypes

#Region " Events "

#Region " IMdiChildToolStrip Events "

#End Region ' IMdiChildToolStrip Events
    ''' <summary>
    ''' Public on a Friend class, so only code inside this assembly can subscribe.
    ''' </summary>
    Public Event StatusUpdate As StatusUpdateEventHandler

#End Region ' Events

    Private m_scrollDirection As Integer

    ''' <summary>
    ''' Starts at 0, a real ListView index for the first row, not the -1 usually used for no item.
    ''' </summary>
    Private m_savedHoverIndex As Integer
    ''' <summary>
    ''' Same 0 starting value as prevConstructionIndex, with the same first-item meaning.
    ''' </summary>
    Private prevBuildingIndex As Integer
    ''' <summary>
    ''' Starts at 0, which is a valid ComboBox index meaning the first item, not -1, which means no
    ''' selection. Until it is set, a comparison against it reads the first item as the prior
    ''' choice.
    ''' </summary>
    Private prevConstructionIndex As Integer

End Class
#End Region ' FQuote
