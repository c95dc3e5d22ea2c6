' Declares this form's menus, context menu, status strip, toolbar buttons and panels as
' event-bound fields, and adds three constructor overloads that all chain to one constructor
' taking a product group object, a parent detail and the detail. Two overloads take a product
' group id and resolve it through the catalog before chaining, while one takes the product group
' directly. The catalog, quote, line-item dictionary and detail are forwarded unchanged by every
' overload. Only the overload with a parentDetail parameter can pass a parent on; the other two
' always send Nothing in that position.
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Partial Friend Class FItemMull
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Because each control field is declared WithEvents, any handler bound with a Handles clause
  ''' follows the field: assigning a different control to it unhooks the old control and hooks the
  ''' new one.
  ''' </summary>
  Private WithEvents uxItemDeleteMenuItem As System.Windows.Forms.ToolStripMenuItem
  Private WithEvents uxItemSeparator2 As System.Windows.Forms.ToolStripSeparator
  ''' <summary>
  ''' The Item menu and the context menu each hold their own Delete and Export DXF items, so
  ''' behaviour wired only to one field's events is missing from the other.
  ''' </summary>
  Private WithEvents uxItemExportDxfMenuItem As ToolStripMenuItem
  Private WithEvents uxItemMenuItem As ToolStripMenuItem
  Private WithEvents uxViewMullRulesMenuItem As ToolStripMenuItem
  Private WithEvents uxViewSeparator1 As ToolStripSeparator
  Private WithEvents uxViewConversionCalculatorMenuItem As ToolStripMenuItem
  Private WithEvents uxViewMenuItem As ToolStripMenuItem
  Private WithEvents uxHelpContentsMenuItem As ToolStripMenuItem
  Private WithEvents uxHelpSearchMenuItem As ToolStripMenuItem
  Private WithEvents uxHelpSeparator1 As ToolStripSeparator
  Private WithEvents uxHelpReleaseNotesMenuItem As ToolStripMenuItem
  Private WithEvents uxHelpSeparator2 As ToolStripSeparator
  Private WithEvents uxHelpWarrantyMenuItem As ToolStripMenuItem
  Private WithEvents uxHelpSalesSupportMenuItem As ToolStripMenuItem
  Private WithEvents uxHelpSeparator3 As ToolStripSeparator
  Private WithEvents uxHelpAboutMenuItem As ToolStripMenuItem
  Private WithEvents uxHelpMenuItem As ToolStripMenuItem
  Private WithEvents uxMenuStrip As MenuStrip
  ''' <summary>
  ''' Besides Delete and Export DXF, the context menu also carries New, Open, Clone and Copy
  ''' Attributes, which have no Item menu counterpart among these fields.
  ''' </summary>
  Private WithEvents uxContextMenuStrip As ContextMenuStrip
  Private WithEvents uxContextNewMenuItem As ToolStripMenuItem
  Private WithEvents uxContextOpenMenuItem As ToolStripMenuItem
  Private WithEvents uxContextCloneMenuItem As ToolStripMenuItem
  Private WithEvents uxContextSeparator1 As ToolStripSeparator
  Private WithEvents uxContextDeleteMenuItem As ToolStripMenuItem
  Private WithEvents uxContextSeparator2 As ToolStripSeparator
  Private WithEvents uxContextExportDxfMenuItem As ToolStripMenuItem
  Private WithEvents uxPricingPanel As Panel
  Private WithEvents uxContextCopyAttributesMenuItem As ToolStripMenuItem
  Private WithEvents uxAlertTextBox As TextBox
  Private WithEvents uxScrollPanel As ExtendedPanel2
  Private WithEvents uxTableLayoutPanel As TableLayoutPanel
  Private WithEvents uxViewDisplayStyleMenuItem As ToolStripMenuItem
  Private WithEvents uxViewSeparator2 As ToolStripSeparator
  Private WithEvents uxViewDisplayStyleMainlineOnlyMenuItem As ToolStripMenuItem
  Private WithEvents uxViewDisplayStyleMainlineAndSublinesMenuItem As ToolStripMenuItem
  Private WithEvents uxToolStripSeparator2 As ToolStripSeparator
  Private WithEvents uxViewDisplayStyleMainlineAndSublinesMenuItemDetailed As ToolStripMenuItem
  ''' <summary>
  ''' The status strip holds a single label whose field name ties it to the catalog name.
  ''' </summary>
  Private WithEvents uxStatusStrip As StatusStrip
  Private WithEvents uxCatalogNameToolStripStatusLabel As ToolStripStatusLabel
  Private WithEvents uxDoorCodeLookupButton As Button
  Private WithEvents uxDoorCodeInfoPictureBox As PictureBox
  Private WithEvents uxEditToolStripButton As ToolStripButton
  Private WithEvents uxNotesToolStripButton As ToolStripButton
  Private WithEvents uxHelpEgressCalculatorMenuItem As ToolStripMenuItem
  Private WithEvents uxHelpSeparator4 As ToolStripSeparator
  Private WithEvents uxPerformanceDataToolStripButton As ToolStripButton

#Region "      Declarations"

#Region " Form Controls "

#End Region

#End Region


  ''' <summary>
  ''' FindProductGroup's result goes straight into the chained call without a check, so whatever it
  ''' returns for an unknown id reaches the product-group constructor as is.
  ''' </summary>
  Public Sub New(catalog As ICatalog, ByVal quote As IQuote,
                   ByVal productGroupID As String,
                   ByVal lineitems As Dictionary(Of IDetail, ILineItem), detail As IDetail)
    ' The id is looked up with catalog.FindProductGroup before chaining, so catalog must not be
    ' Nothing here. The parent detail is passed as Nothing.
    Me.New(catalog, quote, catalog.FindProductGroup(productGroupID, Nothing), lineitems, Nothing, detail)

  End Sub

  ''' <summary>
  ''' This overload differs from the id overload only in the type of its third parameter, so a
  ''' String argument binds there and an IProductGroup argument binds here.
  ''' </summary>
  Public Sub New(catalog As ICatalog, ByVal quote As IQuote,
                   ByVal productGroup As IProductGroup,
                   ByVal lineitems As Dictionary(Of IDetail, ILineItem), detail As IDetail)
    ' Use this overload when the product group object is already at hand, so no catalog lookup
    ' runs. The parent detail is always Nothing.
    Me.New(catalog, quote, productGroup, lineitems, Nothing, detail)

  End Sub

  ''' <summary>
  ''' Use this overload when the detail being configured sits under a parent detail.
  ''' </summary>
  Public Sub New(catalog As ICatalog, ByVal quote As IQuote,
                   ByVal productGroupID As String, ByVal lineitems As Dictionary(Of IDetail, ILineItem), ByVal parentDetail As IDetail,
                   ByVal detail As IDetail)
    ' This uses the same id lookup as the overload without a parent, but it keeps the caller's
    ' parentDetail instead of passing Nothing.
    Me.New(catalog, quote, catalog.FindProductGroup(productGroupID, Nothing), lineitems, parentDetail, detail)

  End Sub

End Class
