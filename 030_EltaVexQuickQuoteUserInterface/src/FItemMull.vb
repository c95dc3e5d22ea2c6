' Holds the line-item form's designer-managed state: a help menu item, a warning event, line-item
' collections keyed by detail, quote and catalog references, flags, four timers and a calculator
' form, plus the Dispose override. Option Strict and Option Explicit make narrowing conversions,
' late binding and undeclared variables compile errors throughout the class.
Option Strict On
Option Explicit On

Imports EltaVex.QuickQuote.Business
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FItemMull
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private WithEvents _mnuHelpReleaseNotes_0 As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Hands a warning to the quote screen. RaiseEvent does nothing when no handler is attached.
    ''' </summary>
    Public Event ShowUserWarning As ShowUserWarningEventHandler

    ''collections
    Private m_lineItems As Dictionary(Of IDetail, ILineItem)
    ''' <summary>
    ''' Has the same detail-to-line-item shape as m_lineItems, so each IDetail key can hold only one
    ''' line item.
    ''' </summary>
    Private m_lineItemsCopy As Dictionary(Of IDetail, ILineItem)
    Private m_itemsToInheritFrom As List(Of ILineItem)
    ''object interfaces
    Private m_lineitem As ILineItem
    Private m_quote As IQuote
    Private m_detail As IDetail
    Private m_catalog As Interfaces.CatalogManager.ICatalog
    Private m_parentLineItem As ILineItem
    Private m_parentDetail As IDetail
    Private m_productGroup As Interfaces.CatalogManager.IProductGroup
    ''form properties
    Private m_mullIsValid As Boolean
    Private m_lineItemIsDirty As Boolean
    Private m_isNewLineItem As Boolean
    Private m_productGroupID As String
    ''' <summary>
    ''' Declared WithEvents so Tick handlers can bind with Handles; Windows Forms timers raise Tick
    ''' on the UI thread, so those handlers can touch controls directly.
    ''' </summary>
    Private WithEvents m_genericTimer As Windows.Forms.Timer
    Private WithEvents m_bookCodeTimer As Windows.Forms.Timer
    Private WithEvents m_attrChangedTimer As Windows.Forms.Timer
    Private WithEvents m_startupTimer As Windows.Forms.Timer
    Private m_priceVersion As String
    Private m_custPricingGrp As String
    Private m_entityID As String
    Private m_disableSublineEdit As Boolean
    Private m_showMullVerifyButton As Boolean
    Private m_disableOverRide As Boolean
    Private m_alertBoxMessage As String
    Private m_isLoading As Boolean
    Private m_userChangedViewStyle As Boolean

    Private m_config As IConfiguration
    Private m_settings As ISettings
    Private m_addSubLineButtons As List(Of ToolStripButton)
    Private m_logger As NLog.Logger
    Private m_allowCustomLocation As Boolean

    ''' <summary>
    ''' Because of WithEvents, assigning a new FCalculator moves any Handles-based handlers to that
    ''' instance, and assigning Nothing detaches them.
    ''' </summary>
    Private WithEvents m_calculatorForm As FCalculator

    Private mViewDisplayStyleChecking As Boolean

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is False on the finalizer path, where managed objects must not be touched;
        ' components is Nothing when the designer added none.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths so the base Form releases its window handle and child controls.
        MyBase.Dispose(Disposing)
    End Sub

End Class
