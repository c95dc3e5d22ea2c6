' Declares part of a Windows Forms MDI child form that shows a quote, holding its designer
' controls, including a weighted-average group with U-factor and SHGC text boxes, along with
' private state fields and two events.
Option Strict On
Option Explicit On
Option Infer Off

Imports CM = EltaVex.QuickQuote.Interfaces.CatalogManager

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class FQuote_NU
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers in other parts of this partial class attach with Handles clauses.
    ''' </summary>
    Friend WithEvents uxHelpEgressCalculatorMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents uxWeightedAverageGroupBox As GroupBox
    Friend WithEvents uxUFactorLabel As Label
    Friend WithEvents uxSHGCWeightedAverageTextBox As TextBox
    Friend WithEvents uxSHGCLabel As Label
    Friend WithEvents uxUFactorAverageWeightTextBox As TextBox

#Region "Private Declarations"

    ''' <summary>
    ''' Hosts that subscribe through IMdiChildToolStrip receive this event.
    ''' </summary>
    Public Event ToolStripVisibleChanged As IMdiChildToolStrip.ToolStripVisibleChangedEventHandler Implements IMdiChildToolStrip.ToolStripVisibleChanged

    Private m_isNewQuote As Boolean
    Private m_itemTemplates As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote
    Private m_quoteSettings As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuoteSettings
    ''' <summary>
    ''' StringDictionary keys are case-insensitive, so warning keys differing only in case collide.
    ''' </summary>
    Private m_userWarningMessages As System.Collections.Specialized.StringDictionary
    Private m_formLoaded As Boolean
    Private m_toolbarsInitialized As Boolean
    ''' <summary>
    ''' Field initializers run before the constructor body, so the shared container's OrderEngine
    ''' must exist before this form is created.
    ''' </summary>
    Private m_orderEngine As EltaVex.QuickQuote.Interfaces.OrderEngine.IOrderEngine = MyQuickQuoteContainerProperty.QQContainer.OrderEngine
    Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
    Private m_ignoreSoldToCustomerSelectedIndexChanged As Boolean
    Private m_headerChangedInfo As Boolean
    Private m_cusNameChangedInfo As Boolean

    Public Event StatusUpdate As StatusUpdateEventHandler

    ''' <summary>
    ''' At class level, Dim declares a Private field.
    ''' </summary>
    Dim m_scrollDirection As Integer
    Dim m_savedHoverIndex As Integer

#End Region

End Class
