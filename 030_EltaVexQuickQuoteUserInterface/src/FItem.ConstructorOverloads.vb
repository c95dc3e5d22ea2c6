' Provides the public constructors of the item form. Each one turns its inputs into a resolved
' product group and then chains to a fuller constructor that takes catalog, quote, group, line
' items, mull parent detail and detail. GetProductGroup does the catalog lookup for the two
' overloads that receive a group id. The third overload takes a group that is already resolved.
' Only the last overload forwards a mull parent detail; the other two pass Nothing.
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Partial Friend Class FItem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The controls are held WithEvents so that handler methods can attach to their events through
    ''' Handles clauses.
    ''' </summary>
    Private WithEvents uxHelpWarrantyMenuItem As ToolStripMenuItem
    Private WithEvents uxHelpCatalogSupportMenuItem As ToolStripMenuItem
    Private WithEvents uxHelpSeparator3MenuItem As ToolStripSeparator
    Private WithEvents uxHelpAboutMenuItem As ToolStripMenuItem
    Private WithEvents uxHelpMenuItem As ToolStripMenuItem
    Private WithEvents uxMenuStrip As MenuStrip
    Private WithEvents uxCommentsToolStripButton As ToolStripButton
    Private WithEvents uxDiscountsToolStripButton As ToolStripButton
    Private WithEvents uxPrintToolStripButton As ToolStripButton
    Private WithEvents uxCustomBarEditorToolStripButton As ToolStripButton
    Private WithEvents uxCalculatorToolStripButton As ToolStripButton
    Private WithEvents uxDrawingContextMenuStrip As ContextMenuStrip
    Private WithEvents uxCopyDrawingToolStripMenuItem As ToolStripMenuItem
    Private WithEvents uxPricingPanel As Panel
    Private WithEvents ilsImages As ImageList
    Private WithEvents uxAlertTextBox As TextBox
    Private WithEvents uxDoorCodeLookupButton As Button
    Private WithEvents uxDoorCodeInfoPictureBox As PictureBox
    Private WithEvents uxDrawingZoomButton As Button
    Private WithEvents uxGenericComboBox As ToolStripComboBox
    Private WithEvents uxGenericLookupButton As ToolStripButton
    Private WithEvents uxBookCodeLabel As ToolStripLabel
    Private WithEvents uxBookCodeComboBox As ToolStripComboBox
    Private WithEvents uxBookCodeLookupButton As ToolStripButton
    Private WithEvents uxTopPanel As Panel
    Private WithEvents uxPerformanceDataToolStripButton As ToolStripButton
    Private WithEvents uxStatusStrip As StatusStrip
    Private WithEvents uxCatalogNameToolStripStatusLabel As ToolStripStatusLabel
    Private WithEvents uxNotesToolStripButton As ToolStripButtonEx
    Private WithEvents uxAddButton As Button
    Private WithEvents uxHelpSeparator4MenuItem As ToolStripSeparator

    ''' <summary>
    ''' Resolves the group to open the form with. If the catalog finds no group, this returns
    ''' Nothing, and that value goes unchanged into the chained constructor.
    ''' </summary>
    Private Shared Function GetProductGroup(
            ByVal catalog As ICatalog,
            ByVal detail As IDetail,
            ByVal productGroupId As String
            ) As IProductGroup
        Dim productGroup As IProductGroup = Nothing
        ' Without a detail there is no generic to narrow the search, so the group is looked up by
        ' id alone.
        If detail Is Nothing Then
            productGroup = catalog.FindProductGroup(productGroupId, Nothing)
        Else
            productGroup = catalog.FindProductGroup(productGroupId, detail.GenericCode)
            ' Example: the detail's generic has moved to another group, so the group found by id
            ' no longer lists that generic code. The generic's own ProductGroupID then decides the
            ' group. If the generic itself cannot be found, the group from the first lookup is
            ' kept.
            If productGroup IsNot Nothing AndAlso Not productGroup.Generics.Contains(detail.GenericCode) Then
                ' We have detail item that focussed on a certain generic. Well, that generic might
                ' be in the middle of an unapplied upgrade which has caused it to go to a different
                ' product group than the one (which we're being told when initing with) that we inited with.
                Dim generic As IGeneric = catalog.FindGeneric(detail.GenericCode)
                If generic IsNot Nothing Then
                    productGroup = catalog.FindProductGroup(generic.ProductGroupID, Nothing)
                End If
            End If
        End If
        Return productGroup
    End Function

    Public Sub New(
            ByVal catalog As ICatalog,
            ByVal quote As IQuote,
            ByVal productGroupId As String,
            ByVal lineitems As Dictionary(Of EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail, EltaVex.QuickQuote.Interfaces.Attributer.ILineItem),
            ByVal detail As IDetail
            )
        ' The lookup runs inside the chained call because the fuller constructor takes a resolved
        ' group, not an id. No mull parent is supplied here.
        Me.New(catalog, quote, GetProductGroup(catalog, detail, productGroupId), lineitems, Nothing, detail)
    End Sub

    Public Sub New(
            ByVal catalog As ICatalog,
            ByVal quote As IQuote,
            ByVal productGroup As IProductGroup,
            ByVal lineitems As Dictionary(Of EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail, EltaVex.QuickQuote.Interfaces.Attributer.ILineItem),
            ByVal detail As IDetail
            )
        ' The caller has already resolved the group, so it is passed through as given, again
        ' without a mull parent.
        Me.New(catalog, quote, productGroup, lineitems, Nothing, detail)
    End Sub

    Public Sub New(
            ByVal catalog As ICatalog,
            ByVal quote As IQuote,
            ByVal productGroupId As String,
            ByVal lineitems As Dictionary(Of EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail, EltaVex.QuickQuote.Interfaces.Attributer.ILineItem),
            ByVal mullParentDetail As IDetail,
            ByVal detail As IDetail
            )
        ' This resolves the group the same way as the first overload, but forwards the mull parent
        ' detail as given.
        Me.New(catalog, quote, GetProductGroup(catalog, detail, productGroupId), lineitems, mullParentDetail, detail)
    End Sub

End Class
