' Turns a pair of message kind and selection type into the localized text that prompts, menus and
' task pane links show. A nested Select Case picks first by selection type and then by message,
' and each branch reads one property of the I18nQuoteFunctions resources. Only the
' DiscountsHaveChanged texts pass through String.Format here. Every other text comes back exactly
' as stored, placeholders included. The IQuote overload in the same module chooses one of the four
' single-record types and forwards to this function, and CustomColourCheck reaches it that way. On
' Error sends failures to ErrMustStop and ErrorIn.
#Region "Imports"

Imports System.Windows.Forms
Imports Microsoft.Win32
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.Publisher
Imports EltaVex.QuickQuote.Utils
Imports EltaVex.QuickQuote.Utils.Functions
Imports PublisherApp = Microsoft.Office.Interop.Publisher.Application
Imports System.Drawing.Printing
Imports System.Net.Mail
Imports EltaVex.Configuration
Imports EltaVex.QuickQuote.XmlDrawing

#End Region 'Imports

Partial Public Module QuoteFunctions

#Region "Enumerations"

#End Region 'Enumerations

#Region "Structures"

#End Region 'Structures

#Region "Functions"

    ''' <summary>
    ''' Maps an action and a selection type to the localized text for a prompt, a menu entry or
    ''' a task pane link. Every pair not listed below returns String.Empty. An exception during
    ''' the lookup returns Nothing instead. A caller that tests with String.IsNullOrEmpty covers
    ''' both outcomes. The single-record types (Order, Quote, ReplacementOrder, ServiceOrder)
    ''' carry the comment, notes, discount, header, preview, open, clone and TypeSingle texts.
    ''' The plural types (Orders, Quotes, ReplacementOrders, ServiceOrders, Items) carry
    ''' TypeLT10GT1 and TypeGT10 instead. The caller must therefore pass the selection type that
    ''' matches how many records are selected.
    ''' </summary>
    Public Function GetUIString(ByVal ieMessage As Enumerations.EQuoteMessages, ByVal ieType As Enumerations.EQuoteSelectionTypes) As String
        ' -- Returns a uniform message for user prompts.

        On Error GoTo ErrorHandler

        ' Gives the function a defined result for any pair with no matching Case. Without it
        ' an unmatched pair would return Nothing, the default for a String function. Any
        ' exception raised after this point jumps to ErrorHandler because of the On Error
        ' statement above.
        GetUIString = String.Empty

        ' The outer Select picks by selection type and the inner one by message. Each Case
        ' names a distinct enum member, so the order of the Cases does not change the result.
        ' A second Case for the same member would never be reached, because only the first
        ' match runs. A selection type with no Case here leaves String.Empty.
        Select Case ieType
            ' Items has only a plural set of texts and no Type or TypeSingle entry, so those
            ' messages return String.Empty here. Items, Quote and Quotes are the only
            ' selection types that carry NoTransferNonJWOnly and NoConvertNonJWOnly.
            Case Enumerations.EQuoteSelectionTypes.Items
                ' The inner Select tests ieMessage against each Case in turn. GetUIString(Delete,
                ' Items) stops at the Delete Case and returns the DeleteItems text.
                ' GetUIString(AddComments, Items) finds no Case, so it keeps the String.Empty that
                ' was assigned before the outer Select.
                Select Case ieMessage
                    ' Archive has a Case in all nine sets, and each one reads a resource named for
                    ' its own record type.
                    Case Enumerations.EQuoteMessages.Archive
                        ' Each My.Resources property reads the text for the current UI
                        ' culture, unless the resource class has its Culture set. The language
                        ' therefore follows that setting at the moment of each call.
                        GetUIString = My.Resources.I18nQuoteFunctions.ArchiveItems

                    ' Nothing here checks whether the items can be exported. The caller makes that
                    ' decision and then asks for CanExport or NoExport, which read separate
                    ' resources.
                    Case Enumerations.EQuoteMessages.CanExport
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseItemsCanBeExported

                    ' Items has CanTransfer but no CanPrint. So the Items set can report on
                    ' transfer and export, yet it returns String.Empty for CanPrint and NoPrint.
                    Case Enumerations.EQuoteMessages.CanTransfer
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseItemsCanBeTransferredToELTAVEX

                    ' For items, Delete, TaskPaneDelete and the two plural confirmations read four
                    ' separate resources. Rewording the delete action therefore leaves the
                    ' confirmation texts unchanged.
                    Case Enumerations.EQuoteMessages.Delete
                        GetUIString = My.Resources.I18nQuoteFunctions.DeleteItems

                    ' Export reads ExportItems, and TaskPaneExport reads ExportTheseItems. Unlike
                    ' the single-record sets, Items has no QuoteToolbarExport to share a resource
                    ' with.
                    Case Enumerations.EQuoteMessages.Export
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportItems

                    Case Enumerations.EQuoteMessages.NoExport
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseItemsCannotBeExported

                    ' NoExportLocked comes back without formatting, so no record number or user
                    ' name is added to it here.
                    Case Enumerations.EQuoteMessages.NoExportLocked
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseItemsCannotBeExportedBecauseOneOfThemIsLocked

                    ' NoTransfer, NoTransferCatalog and NoTransferLicense are three distinct
                    ' resources. A new blocking reason needs its own enum member and a Case in
                    ' each set meant to carry it. Any set without that Case returns String.Empty
                    ' for it.
                    Case Enumerations.EQuoteMessages.NoTransfer
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseItemsCannotBeTransferredToELTAVEX

                    Case Enumerations.EQuoteMessages.NoTransferCatalog
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseItemsCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheCatalogSettings

                    Case Enumerations.EQuoteMessages.NoTransferLicense
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseItemsCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheLicenseSettings

                    ' The two non-JW texts name different actions: one reads a transfer resource
                    ' and the other a convert resource. Neither is formatted.
                    Case Enumerations.EQuoteMessages.NoTransferNonJWOnly
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseItemsCannotBeTransferredToELTAVEXBecauseTheyConsistOfOnlyNonJWItems

                    Case Enumerations.EQuoteMessages.NoConvertNonJWOnly
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseItemsCannotBeConvertedBecauseTheyConsistOfOnlyNonJWItems

                    ' Besides Print, the only print text Items has is TaskPanePrint.
                    ' QuoteToolbarPrint and QuoteToolbarPreview have no Case here.
                    Case Enumerations.EQuoteMessages.Print
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintItems

                    ' The context menu and the tools menu read separate resources, so the two
                    ' menus can word the same reprice action differently.
                    Case Enumerations.EQuoteMessages.RepriceFromContextMenu
                        GetUIString = My.Resources.I18nQuoteFunctions.RepriceItemsFromContextMenu

                    Case Enumerations.EQuoteMessages.RepriceFromToolsMenu
                        GetUIString = My.Resources.I18nQuoteFunctions.RepriceItemsFromToolsMenu

                    ' TaskPaneConvert has a Case only for Items, Order, Quote, Orders and Quotes.
                    ' The replacement order and service order sets, single and plural, return
                    ' String.Empty for it.
                    Case Enumerations.EQuoteMessages.TaskPaneConvert
                        GetUIString = My.Resources.I18nQuoteFunctions.ConvertTheseItems

                    Case Enumerations.EQuoteMessages.TaskPaneDelete
                        GetUIString = My.Resources.I18nQuoteFunctions.DeleteTheseItems

                    Case Enumerations.EQuoteMessages.TaskPaneExport
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportTheseItems

                    Case Enumerations.EQuoteMessages.TaskPanePrint
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintTheseItems

                    ' All nine sets have both TaskPaneUnlock and Unlock, and each reads a
                    ' different resource, so the two texts can differ for every selection type.
                    Case Enumerations.EQuoteMessages.TaskPaneUnlock
                        GetUIString = My.Resources.I18nQuoteFunctions.UnlockTheseItems

                    ' TypeLT10GT1 and TypeGT10 both return delete confirmation texts for
                    ' several records. Neither is formatted here, so any count in the TypeGT10
                    ' text is filled by the caller.
                    Case Enumerations.EQuoteMessages.TypeLT10GT1
                        GetUIString = My.Resources.I18nQuoteFunctions.TheFollowingItemsWillBeDeletedAreYouSureYouWantToDeleteThem

                    ' No count is passed to this function, so it cannot choose between TypeLT10GT1
                    ' and TypeGT10 on its own. The caller picks the message and fills in whatever
                    ' the returned text needs.
                    Case Enumerations.EQuoteMessages.TypeGT10
                        GetUIString = My.Resources.I18nQuoteFunctions.AreYouSureYouWantToDeleteThese_0_Items

                    Case Enumerations.EQuoteMessages.Unlock
                        GetUIString = My.Resources.I18nQuoteFunctions.UnlockItems
                End Select
            ' Among the single-record types, only Order and Quote carry Converting and
            ' TaskPaneConvert. Order has no NoTransferNonJWOnly or NoConvertNonJWOnly entry,
            ' so those return String.Empty for an order.
            Case Enumerations.EQuoteSelectionTypes.Order
                ' This set is reached directly, or through the IQuote overload for any quote that
                ' is not a service case, not a replacement order and not flagged IsQuote. The
                ' parentheses around ieMessage group nothing and do not change the result.
                Select Case (ieMessage)
                    ' The Add and Edit forms of comments and notes read four separate resources.
                    ' Choosing between adding and editing is left to the caller.
                    Case Enumerations.EQuoteMessages.AddComments
                        GetUIString = My.Resources.I18nQuoteFunctions.AddOrderComments

                    Case Enumerations.EQuoteMessages.AddNotes
                        GetUIString = My.Resources.I18nQuoteFunctions.AddOrderNotes

                    Case Enumerations.EQuoteMessages.Archive
                        GetUIString = My.Resources.I18nQuoteFunctions.ArchiveOrder

                    ' GetUIString(CanExport, Order) returns ThisOrderCanBeExported, while
                    ' GetUIString(CanExport, Orders) reads TheseOrdersCanBeExported. The single
                    ' and plural texts are separate resources, so each one needs its own
                    ' translation.
                    Case Enumerations.EQuoteMessages.CanExport
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisOrderCanBeExported

                    ' CanPrint has a Case only in the four single-record sets.
                    ' GetUIString(CanPrint, Order) returns the ThisOrderCanBePrinted text, while
                    ' GetUIString(CanPrint, Orders) returns String.Empty.
                    Case Enumerations.EQuoteMessages.CanPrint
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisOrderCanBePrinted

                    ' CanTransfer and the NoTransfer texts are lookups only. The caller works out
                    ' whether the order can be transferred before it picks a message.
                    Case Enumerations.EQuoteMessages.CanTransfer
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisOrderCanBeTransferredToELTAVEX

                    ' All four single-record sets have ConfirmChangeCustomer. A call through the
                    ' IQuote overload therefore always lands in a set that carries it.
                    Case Enumerations.EQuoteMessages.ConfirmChangeCustomer
                        GetUIString = My.Resources.I18nQuoteFunctions.AreYouSureYouWantToChangeTheCustomerForThisOrder

                    ' Converting exists only for Order and Quote. Every other selection type
                    ' returns String.Empty for it.
                    Case Enumerations.EQuoteMessages.Converting
                        GetUIString = My.Resources.I18nQuoteFunctions.ConvertingOrder

                    ' CustomColourCheck asks for this text through the IQuote overload when the
                    ' custom colour total moves by more than 0.01. It inserts the result as {0}
                    ' into the CustomOptionOldChargeWasNewChargeIs text, ahead of the old and new
                    ' totals. If this returned String.Empty, that slot would be blank in the
                    ' dialog.
                    Case Enumerations.EQuoteMessages.CustomOptionAddChargeChanged
                        GetUIString = My.Resources.I18nQuoteFunctions.TheCustomOptionAddChargeForThisOrderHasChanged

                    ' Delete reads DeleteOrder, TaskPaneDelete reads DeleteThisOrder and
                    ' TypeSingle reads the confirmation resource. Each of the three can be
                    ' reworded without touching the others.
                    Case Enumerations.EQuoteMessages.Delete
                        GetUIString = My.Resources.I18nQuoteFunctions.DeleteOrder

                    Case Enumerations.EQuoteMessages.DiscountsHaveChanged
                        ' String.Format puts Environment.NewLine into the {0} slot of the
                        ' resource text, so a translation places the line break with {0}
                        ' rather than holding one itself. For example,
                        ' "Changed.{0}Recalculate?" becomes "Changed." followed by CR LF and
                        ' then "Recalculate?". A translation without {0} simply gets no break.
                        ' A stray brace or a {1} throws FormatException, which sends control
                        ' to ErrorHandler.
                        GetUIString = String.Format(My.Resources.I18nQuoteFunctions.TheDiscountsForThisOrderHaveChanged, Environment.NewLine)

                    Case Enumerations.EQuoteMessages.EditComments
                        GetUIString = My.Resources.I18nQuoteFunctions.EditOrderComments

                    Case Enumerations.EQuoteMessages.EditNotes
                        GetUIString = My.Resources.I18nQuoteFunctions.EditOrderNotes

                    ' Export reads ExportOrder. QuoteToolbarExport and TaskPaneExport share a
                    ' different resource, ExportThisOrder, so editing ExportOrder changes only
                    ' this message.
                    Case Enumerations.EQuoteMessages.Export
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportOrder

                    Case Enumerations.EQuoteMessages.LockedByUser
                        ' Returned as stored and not formatted here, unlike
                        ' DiscountsHaveChanged. Any placeholder in it is left for the caller
                        ' to fill.
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisOrderIsLockedByUser_0_

                    ' The two NoExport texts and the three NoPrint texts are plain lookups. The
                    ' order's lock state and line count are not read here, so the caller must
                    ' decide which reason applies before asking.
                    Case Enumerations.EQuoteMessages.NoExport
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisOrderCannotBeExported

                    Case Enumerations.EQuoteMessages.NoExportLocked
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisOrderCannotBeExportedBecauseItIsLocked

                    Case Enumerations.EQuoteMessages.NoPrint
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisOrderCannotBePrinted

                    Case Enumerations.EQuoteMessages.NoPrintLocked
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisOrderCannotBePrintedBecauseItIsLocked

                    Case Enumerations.EQuoteMessages.NoPrintNoLines
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisOrderCannotBePrintedBecauseItHasNoLineItems

                    Case Enumerations.EQuoteMessages.NoTransfer
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisOrderCannotBeTransferredToELTAVEX

                    ' For a single order, the catalog and license reasons read the BecauseThe
                    ' resources. The plural sets read the BecauseOneOrMoreOfThem resources, so the
                    ' wording for one order and for several orders is kept apart.
                    Case Enumerations.EQuoteMessages.NoTransferCatalog
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisOrderCannotBeTransferredToELTAVEXBecauseTheCatalogSettingsPreventIt

                    Case Enumerations.EQuoteMessages.NoTransferLicense
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisOrderCannotBeTransferredToELTAVEXBecauseTheLicenseSettingsPreventIt

                    ' QuoteToolbarDiscounts reads EditOrderDiscounts. That resource is separate
                    ' from the DiscountsHaveChanged prompt, which is the only text the Order set
                    ' formats.
                    Case Enumerations.EQuoteMessages.QuoteToolbarDiscounts
                        GetUIString = My.Resources.I18nQuoteFunctions.EditOrderDiscounts

                    Case Enumerations.EQuoteMessages.QuoteToolbarExport
                        ' QuoteToolbarExport and TaskPaneExport share the ExportThisOrder
                        ' resource, as QuoteToolbarPrint and TaskPanePrint share
                        ' PrintThisOrder. Editing either resource changes the toolbar and the
                        ' task pane text together.
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportThisOrder

                    ' QuoteToolbarHeader and QuoteToolbarPreview have no task pane twin, so only
                    ' these two Cases read EditOrderHeader and PrintPreviewThisOrder.
                    Case Enumerations.EQuoteMessages.QuoteToolbarHeader
                        GetUIString = My.Resources.I18nQuoteFunctions.EditOrderHeader

                    Case Enumerations.EQuoteMessages.QuoteToolbarPreview
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintPreviewThisOrder

                    Case Enumerations.EQuoteMessages.QuoteToolbarPrint
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintThisOrder

                    ' Print reads PrintOrder, not the PrintThisOrder text that QuoteToolbarPrint
                    ' and TaskPanePrint share.
                    Case Enumerations.EQuoteMessages.Print
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintOrder

                    ' All nine sets have a Case for both reprice messages, so every selection type
                    ' gets its reprice texts from resources of its own.
                    Case Enumerations.EQuoteMessages.RepriceFromContextMenu
                        GetUIString = My.Resources.I18nQuoteFunctions.RepriceOrderFromContextMenu

                    Case Enumerations.EQuoteMessages.RepriceFromToolsMenu
                        GetUIString = My.Resources.I18nQuoteFunctions.RepriceOrderFromToolsMenu

                    Case Enumerations.EQuoteMessages.TaskPaneClone
                        'Clone this Order
                        GetUIString = My.Resources.I18nQuoteFunctions.CloneThisOrder

                    Case Enumerations.EQuoteMessages.TaskPaneConvert
                        'Convert this Order
                        GetUIString = My.Resources.I18nQuoteFunctions.ConvertThisOrder

                    ' No other Case in the Order set reads DeleteThisOrder, unlike the export and
                    ' print texts, which are shared.
                    Case Enumerations.EQuoteMessages.TaskPaneDelete
                        GetUIString = My.Resources.I18nQuoteFunctions.DeleteThisOrder

                    Case Enumerations.EQuoteMessages.TaskPaneExport
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportThisOrder

                    ' TaskPaneOpen and TaskPaneClone each read their own resource, and both have
                    ' Cases in all four single-record sets.
                    Case Enumerations.EQuoteMessages.TaskPaneOpen
                        'Open this Order
                        GetUIString = My.Resources.I18nQuoteFunctions.OpenThisOrder

                    ' TaskPanePrint and QuoteToolbarPrint both return PrintThisOrder, so
                    ' GetUIString gives the same string for either message with Order.
                    Case Enumerations.EQuoteMessages.TaskPanePrint
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintThisOrder

                    Case Enumerations.EQuoteMessages.TaskPaneUnlock
                        'UnlockThisOrder
                        GetUIString = My.Resources.I18nQuoteFunctions.UnlockThisOrder

                    Case Enumerations.EQuoteMessages.Type
                        ' Type returns the bare record-type name. Items has no Type entry.
                        GetUIString = My.Resources.I18nQuoteFunctions.Order

                    Case Enumerations.EQuoteMessages.TypeSingle
                        ' TypeSingle returns the delete confirmation for one record. It is not
                        ' formatted here, so the caller fills in any record name or number it
                        ' needs.
                        GetUIString = My.Resources.I18nQuoteFunctions.AreYouSureYouWantToDeleteOrder_0_

                    ' Unlock reads UnlockOrder, which is separate from the UnlockThisOrder text
                    ' that TaskPaneUnlock reads.
                    Case Enumerations.EQuoteMessages.Unlock
                        GetUIString = My.Resources.I18nQuoteFunctions.UnlockOrder
                End Select
            ' This set is reached directly, or from the IQuote overload when IsQuote is true and
            ' the quote is neither a service case nor a replacement order. It has every entry the
            ' Order set has, plus NoTransferNonJWOnly and NoConvertNonJWOnly.
            Case Enumerations.EQuoteSelectionTypes.Quote
                Select Case ieMessage
                    Case Enumerations.EQuoteMessages.AddComments
                        GetUIString = My.Resources.I18nQuoteFunctions.AddQuoteComments

                    Case Enumerations.EQuoteMessages.AddNotes
                        GetUIString = My.Resources.I18nQuoteFunctions.AddQuoteNotes

                    Case Enumerations.EQuoteMessages.Archive
                        GetUIString = My.Resources.I18nQuoteFunctions.ArchiveQuote

                    ' Every Case in the Quote set reads its own resource with Quote in the name.
                    ' No Order text is reused for a quote.
                    Case Enumerations.EQuoteMessages.CanExport
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisQuoteCanBeExported

                    Case Enumerations.EQuoteMessages.CanPrint
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisQuoteCanBePrinted

                    Case Enumerations.EQuoteMessages.CanTransfer
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisQuoteCanBeTransferredToELTAVEX

                    Case Enumerations.EQuoteMessages.ConfirmChangeCustomer
                        GetUIString = My.Resources.I18nQuoteFunctions.AreYouSureYouWantToChangeTheCustomerForThisQuote

                    ' CustomColourCheck gets this text through the IQuote overload for any quote
                    ' whose IsQuote is true and which is neither a service case nor a replacement
                    ' order.
                    Case Enumerations.EQuoteMessages.CustomOptionAddChargeChanged
                        GetUIString = My.Resources.I18nQuoteFunctions.TheCustomOptionAddChargeForThisQuoteHasChanged

                    ' This is the only formatted text in the Quote set. The {0} in it becomes
                    ' Environment.NewLine, and a placeholder beyond {0} ends in ErrorHandler.
                    Case Enumerations.EQuoteMessages.DiscountsHaveChanged
                        'The discounts for this quote have changed.  Do you want to recalculate line item prices based on these new discounts?
                        GetUIString = String.Format(My.Resources.I18nQuoteFunctions.TheDiscountsForThisQuoteHaveChanged, Environment.NewLine)

                    Case Enumerations.EQuoteMessages.Converting
                        GetUIString = My.Resources.I18nQuoteFunctions.ConvertingQuote

                    Case Enumerations.EQuoteMessages.Delete
                        GetUIString = My.Resources.I18nQuoteFunctions.DeleteQuote

                    Case Enumerations.EQuoteMessages.EditComments
                        GetUIString = My.Resources.I18nQuoteFunctions.EditQuoteComments

                    Case Enumerations.EQuoteMessages.EditNotes
                        GetUIString = My.Resources.I18nQuoteFunctions.EditQuoteNotes

                    ' Export reads ExportQuote, while QuoteToolbarExport and TaskPaneExport read
                    ' ExportThisQuote.
                    Case Enumerations.EQuoteMessages.Export
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportQuote

                    Case Enumerations.EQuoteMessages.LockedByUser
                        ' Returned as stored and not formatted here. Any placeholder in it is
                        ' left for the caller to fill.
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisQuoteIsLockedByUser_0_

                    Case Enumerations.EQuoteMessages.NoExport
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisQuoteCannotBeExported

                    Case Enumerations.EQuoteMessages.NoExportLocked
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisQuoteCannotBeExportedBecauseItIsLocked

                    ' As with orders, the caller chooses among the NoPrint and NoExport texts.
                    ' This function reads no lock or line state of the quote.
                    Case Enumerations.EQuoteMessages.NoPrint
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisQuoteCannotBePrinted

                    Case Enumerations.EQuoteMessages.NoPrintLocked
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisQuoteCannotBePrintedBecauseItIsLocked

                    Case Enumerations.EQuoteMessages.NoPrintNoLines
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisQuoteCannotBePrintedBecauseItHasNoLineItems

                    Case Enumerations.EQuoteMessages.NoTransfer
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisQuoteCannotBeTransferredToELTAVEX

                    Case Enumerations.EQuoteMessages.NoTransferCatalog
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisQuoteCannotBeTransferredToELTAVEXBecauseTheCatalogSettingsPreventIt

                    Case Enumerations.EQuoteMessages.NoTransferLicense
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisQuoteCannotBeTransferredToELTAVEXBecauseTheLicenseSettingsPreventIt

                    Case Enumerations.EQuoteMessages.NoTransferNonJWOnly
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisQuoteCannotBeTransferredToELTAVEXBecauseItConsistsOfOnlyNonJWItems

                    Case Enumerations.EQuoteMessages.NoConvertNonJWOnly
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisQuoteCannotBeConvertedBecauseItConsistsOfOnlyNonJWItems

                    ' As in the Order set, the toolbar discount text and the DiscountsHaveChanged
                    ' prompt read different resources.
                    Case Enumerations.EQuoteMessages.QuoteToolbarDiscounts
                        GetUIString = My.Resources.I18nQuoteFunctions.EditQuoteDiscounts

                    Case Enumerations.EQuoteMessages.QuoteToolbarExport
                        ' QuoteToolbarExport and TaskPaneExport share ExportThisQuote, and the
                        ' two print messages share PrintThisQuote. One resource edit changes
                        ' both places.
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportThisQuote

                    ' No other Case reads EditQuoteHeader or PrintPreviewThisQuote.
                    Case Enumerations.EQuoteMessages.QuoteToolbarHeader
                        GetUIString = My.Resources.I18nQuoteFunctions.EditQuoteHeader

                    Case Enumerations.EQuoteMessages.QuoteToolbarPreview
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintPreviewThisQuote

                    Case Enumerations.EQuoteMessages.QuoteToolbarPrint
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintThisQuote

                    ' Print reads PrintQuote. That resource is separate from PrintThisQuote, which
                    ' both QuoteToolbarPrint and TaskPanePrint use.
                    Case Enumerations.EQuoteMessages.Print
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintQuote

                    Case Enumerations.EQuoteMessages.RepriceFromContextMenu
                        GetUIString = My.Resources.I18nQuoteFunctions.RepriceQuoteFromContextMenu

                    Case Enumerations.EQuoteMessages.RepriceFromToolsMenu
                        GetUIString = My.Resources.I18nQuoteFunctions.RepriceQuoteFromToolsMenu

                    Case Enumerations.EQuoteMessages.TaskPaneClone
                        'Clone this Quote
                        GetUIString = My.Resources.I18nQuoteFunctions.CloneThisQuote

                    Case Enumerations.EQuoteMessages.TaskPaneConvert
                        'Convert this Quote
                        GetUIString = My.Resources.I18nQuoteFunctions.ConvertThisQuote

                    Case Enumerations.EQuoteMessages.TaskPaneDelete
                        GetUIString = My.Resources.I18nQuoteFunctions.DeleteThisQuote

                    ' TaskPaneExport returns the same ExportThisQuote text as QuoteToolbarExport
                    ' above.
                    Case Enumerations.EQuoteMessages.TaskPaneExport
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportThisQuote

                    Case Enumerations.EQuoteMessages.TaskPaneOpen
                        'Open this Quote
                        GetUIString = My.Resources.I18nQuoteFunctions.OpenThisQuote

                    Case Enumerations.EQuoteMessages.TaskPanePrint
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintThisQuote

                    Case Enumerations.EQuoteMessages.TaskPaneUnlock
                        'UnlockThisQuote
                        GetUIString = My.Resources.I18nQuoteFunctions.UnlockThisQuote

                    ' Type gives the bare Quote word. Through the IQuote overload, Type can only
                    ' yield the singular names Order, Quote, ReplacementOrder or ServiceOrder,
                    ' because that overload never passes a plural type.
                    Case Enumerations.EQuoteMessages.Type
                        GetUIString = My.Resources.I18nQuoteFunctions.Quote

                    Case Enumerations.EQuoteMessages.TypeSingle
                        GetUIString = My.Resources.I18nQuoteFunctions.AreYouSureYouWantToDeleteQuote_0_

                    Case Enumerations.EQuoteMessages.Unlock
                        GetUIString = My.Resources.I18nQuoteFunctions.UnlockQuote
                End Select
            ' ReplacementOrder has no Converting or TaskPaneConvert case, so both return
            ' String.Empty here.
            Case Enumerations.EQuoteSelectionTypes.ReplacementOrder
                ' The IQuote overload reaches this set when IsReplacementOrder is true and
                ' IsServiceCase is false, because the service case test runs first. Apart from the
                ' two convert messages, this set has the same entries as the Order set.
                Select Case (ieMessage)
                    Case Enumerations.EQuoteMessages.AddComments
                        GetUIString = My.Resources.I18nQuoteFunctions.AddReplacementOrderComments

                    Case Enumerations.EQuoteMessages.AddNotes
                        GetUIString = My.Resources.I18nQuoteFunctions.AddReplacementOrderNotes

                    Case Enumerations.EQuoteMessages.Archive
                        GetUIString = My.Resources.I18nQuoteFunctions.ArchiveReplacementOrder

                    ' Every replacement order text reads a resource with ReplacementOrder in its
                    ' name. No Order text is reused, so each one needs its own translation.
                    Case Enumerations.EQuoteMessages.CanExport
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisReplacementOrderCanBeExported

                    Case Enumerations.EQuoteMessages.CanPrint
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisReplacementOrderCanBePrinted

                    Case Enumerations.EQuoteMessages.CanTransfer
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisReplacementOrderCanBeTransferredToELTAVEX

                    Case Enumerations.EQuoteMessages.ConfirmChangeCustomer
                        GetUIString = My.Resources.I18nQuoteFunctions.AreYouSureYouWantToChangeTheCustomerForThisReplacementOrder

                    ' CustomColourCheck reaches this text for a replacement order through the
                    ' IQuote overload. The charge comparison and the dialog happen there, not
                    ' here.
                    Case Enumerations.EQuoteMessages.CustomOptionAddChargeChanged
                        GetUIString = My.Resources.I18nQuoteFunctions.TheCustomOptionAddChargeForThisReplacementOrderHasChanged

                    ' For a replacement order, Delete, TaskPaneDelete and TypeSingle read three
                    ' separate resources.
                    Case Enumerations.EQuoteMessages.Delete
                        GetUIString = My.Resources.I18nQuoteFunctions.DeleteReplacementOrder

                    Case Enumerations.EQuoteMessages.DiscountsHaveChanged
                        ' Formatted the same way as the Order text: {0} in the resource
                        ' becomes Environment.NewLine, and a malformed placeholder sends
                        ' control to ErrorHandler.
                        GetUIString = String.Format(My.Resources.I18nQuoteFunctions.TheDiscountsForThisReplacementOrderHaveChanged, Environment.NewLine)

                    Case Enumerations.EQuoteMessages.EditComments
                        GetUIString = My.Resources.I18nQuoteFunctions.EditReplacementOrderComments

                    Case Enumerations.EQuoteMessages.EditNotes
                        GetUIString = My.Resources.I18nQuoteFunctions.EditReplacementOrderNotes

                    Case Enumerations.EQuoteMessages.Export
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportReplacementOrder

                    Case Enumerations.EQuoteMessages.LockedByUser
                        ' Returned as stored and not formatted here. Any placeholder in it is
                        ' left for the caller to fill.
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisReplacementOrderIsLockedByUser_0_

                    Case Enumerations.EQuoteMessages.NoExport
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisReplacementOrderCannotBeExported

                    Case Enumerations.EQuoteMessages.NoExportLocked
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisReplacementOrderCannotBeExportedBecauseItIsLocked

                    ' The NoPrint texts are lookups only. The caller decides whether the lock or
                    ' the lack of lines applies.
                    Case Enumerations.EQuoteMessages.NoPrint
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisReplacementOrderCannotBePrinted

                    Case Enumerations.EQuoteMessages.NoPrintLocked
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisReplacementOrderCannotBePrintedBecauseItIsLocked

                    Case Enumerations.EQuoteMessages.NoPrintNoLines
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisReplacementOrderCannotBePrintedBecauseItHasNoLineItems

                    Case Enumerations.EQuoteMessages.NoTransfer
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisReplacementOrderCannotBeTransferredToELTAVEX

                    Case Enumerations.EQuoteMessages.NoTransferCatalog
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisReplacementOrderCannotBeTransferredToELTAVEXBecauseTheCatalogSettingsPreventIt

                    Case Enumerations.EQuoteMessages.NoTransferLicense
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisReplacementOrderCannotBeTransferredToELTAVEXBecauseTheLicenseSettingsPreventIt

                    Case Enumerations.EQuoteMessages.QuoteToolbarDiscounts
                        GetUIString = My.Resources.I18nQuoteFunctions.EditReplacementOrderDiscounts

                    Case Enumerations.EQuoteMessages.QuoteToolbarExport
                        ' QuoteToolbarExport and TaskPaneExport share
                        ' ExportThisReplacementOrder, and the two print messages share
                        ' PrintThisReplacementOrder. One resource edit changes both places.
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportThisReplacementOrder

                    Case Enumerations.EQuoteMessages.QuoteToolbarHeader
                        GetUIString = My.Resources.I18nQuoteFunctions.EditReplacementOrderHeader

                    Case Enumerations.EQuoteMessages.QuoteToolbarPreview
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintPreviewThisReplacementOrder

                    Case Enumerations.EQuoteMessages.QuoteToolbarPrint
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintThisReplacementOrder

                    ' No other Case reads PrintReplacementOrder. The toolbar and task pane print
                    ' messages use PrintThisReplacementOrder instead.
                    Case Enumerations.EQuoteMessages.Print
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintReplacementOrder

                    Case Enumerations.EQuoteMessages.RepriceFromContextMenu
                        GetUIString = My.Resources.I18nQuoteFunctions.RepriceReplacementOrderFromContextMenu

                    Case Enumerations.EQuoteMessages.RepriceFromToolsMenu
                        GetUIString = My.Resources.I18nQuoteFunctions.RepriceReplacementOrderFromToolsMenu

                    Case Enumerations.EQuoteMessages.TaskPaneClone
                        'Clone this Replacement Order
                        GetUIString = My.Resources.I18nQuoteFunctions.CloneThisReplacementOrder

                    Case Enumerations.EQuoteMessages.TaskPaneDelete
                        GetUIString = My.Resources.I18nQuoteFunctions.DeleteThisReplacementOrder

                    Case Enumerations.EQuoteMessages.TaskPaneExport
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportThisReplacementOrder

                    Case Enumerations.EQuoteMessages.TaskPaneOpen
                        'Open this Replacement Order
                        GetUIString = My.Resources.I18nQuoteFunctions.OpenThisReplacementOrder

                    Case Enumerations.EQuoteMessages.TaskPanePrint
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintThisReplacementOrder

                    Case Enumerations.EQuoteMessages.TaskPaneUnlock
                        'UnlockThisReplacement Order
                        GetUIString = My.Resources.I18nQuoteFunctions.UnlockThisReplacementOrder

                    Case Enumerations.EQuoteMessages.Type
                        GetUIString = My.Resources.I18nQuoteFunctions.ReplacementOrder

                    Case Enumerations.EQuoteMessages.TypeSingle
                        GetUIString = My.Resources.I18nQuoteFunctions.AreYouSureYouWantToDeleteReplacementOrder_0_

                    Case Enumerations.EQuoteMessages.Unlock
                        GetUIString = My.Resources.I18nQuoteFunctions.UnlockReplacementOrder
                End Select
            ' ServiceOrder has no Converting or TaskPaneConvert case, so both return
            ' String.Empty here.
            Case Enumerations.EQuoteSelectionTypes.ServiceOrder
                ' The IQuote overload reaches this set whenever IsServiceCase is true, even when
                ' the quote is also a replacement order or a quote, because that test comes first.
                ' Its entries match the ReplacementOrder set one for one.
                Select Case (ieMessage)
                    Case Enumerations.EQuoteMessages.AddComments
                        GetUIString = My.Resources.I18nQuoteFunctions.AddServiceOrderComments

                    Case Enumerations.EQuoteMessages.AddNotes
                        GetUIString = My.Resources.I18nQuoteFunctions.AddServiceOrderNotes

                    Case Enumerations.EQuoteMessages.Archive
                        GetUIString = My.Resources.I18nQuoteFunctions.ArchiveServiceOrder

                    ' Like the other single-record sets, ServiceOrder answers CanExport and
                    ' CanPrint from resources of its own.
                    Case Enumerations.EQuoteMessages.CanExport
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisServiceOrderCanBeExported

                    Case Enumerations.EQuoteMessages.CanPrint
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisServiceOrderCanBePrinted

                    Case Enumerations.EQuoteMessages.CanTransfer
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisServiceOrderCanBeTransferredToELTAVEX

                    Case Enumerations.EQuoteMessages.ConfirmChangeCustomer
                        GetUIString = My.Resources.I18nQuoteFunctions.AreYouSureYouWantToChangeTheCustomerForThisServiceOrder

                    ' For a service case, CustomColourCheck always gets this text through the
                    ' IQuote overload.
                    Case Enumerations.EQuoteMessages.CustomOptionAddChargeChanged
                        GetUIString = My.Resources.I18nQuoteFunctions.TheCustomOptionAddChargeForThisServiceOrderHasChanged

                    Case Enumerations.EQuoteMessages.Delete
                        GetUIString = My.Resources.I18nQuoteFunctions.DeleteServiceOrder

                    Case Enumerations.EQuoteMessages.DiscountsHaveChanged
                        ' Formatted the same way as the Order text: {0} in the resource
                        ' becomes Environment.NewLine, and a malformed placeholder sends
                        ' control to ErrorHandler.
                        GetUIString = String.Format(My.Resources.I18nQuoteFunctions.TheDiscountsForThisServiceOrderHaveChanged, Environment.NewLine)

                    Case Enumerations.EQuoteMessages.EditComments
                        GetUIString = My.Resources.I18nQuoteFunctions.EditServiceOrderComments

                    Case Enumerations.EQuoteMessages.EditNotes
                        GetUIString = My.Resources.I18nQuoteFunctions.EditServiceOrderNotes

                    Case Enumerations.EQuoteMessages.Export
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportServiceOrder

                    ' This resource is ThisServiceOrderIsLockedByUser0, without the underscores
                    ' that the other three LockedByUser resources have. A search for the _0_ form
                    ' does not find it.
                    Case Enumerations.EQuoteMessages.LockedByUser
                        ' Returned as stored and not formatted here. Any placeholder in it is
                        ' left for the caller to fill.
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisServiceOrderIsLockedByUser0

                    Case Enumerations.EQuoteMessages.NoExport
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisServiceOrderCannotBeExported

                    Case Enumerations.EQuoteMessages.NoExportLocked
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisServiceOrderCannotBeExportedBecauseItIsLocked

                    Case Enumerations.EQuoteMessages.NoPrint
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisServiceOrderCannotBePrinted

                    Case Enumerations.EQuoteMessages.NoPrintLocked
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisServiceOrderCannotBePrintedBecauseItIsLocked

                    Case Enumerations.EQuoteMessages.NoPrintNoLines
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisServiceOrderCannotBePrintedBecauseItHasNoLineItems

                    Case Enumerations.EQuoteMessages.NoTransfer
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisServiceOrderCannotBeTransferredToELTAVEX

                    Case Enumerations.EQuoteMessages.NoTransferCatalog
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisServiceOrderCannotBeTransferredToELTAVEXBecauseTheCatalogSettingsPreventIt

                    Case Enumerations.EQuoteMessages.NoTransferLicense
                        GetUIString = My.Resources.I18nQuoteFunctions.ThisServiceOrderCannotBeTransferredToELTAVEXBecauseTheLicenseSettingsPreventIt

                    Case Enumerations.EQuoteMessages.QuoteToolbarDiscounts
                        GetUIString = My.Resources.I18nQuoteFunctions.EditServiceOrderDiscounts

                    Case Enumerations.EQuoteMessages.QuoteToolbarExport
                        ' QuoteToolbarExport and TaskPaneExport share ExportThisServiceOrder,
                        ' and the two print messages share PrintThisServiceOrder. One resource
                        ' edit changes both places.
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportThisServiceOrder

                    Case Enumerations.EQuoteMessages.QuoteToolbarHeader
                        GetUIString = My.Resources.I18nQuoteFunctions.EditServiceOrderHeader

                    Case Enumerations.EQuoteMessages.QuoteToolbarPreview
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintPreviewThisServiceOrder

                    Case Enumerations.EQuoteMessages.QuoteToolbarPrint
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintThisServiceOrder

                    Case Enumerations.EQuoteMessages.Print
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintServiceOrder

                    Case Enumerations.EQuoteMessages.RepriceFromContextMenu
                        GetUIString = My.Resources.I18nQuoteFunctions.RepriceServiceOrderFromContextMenu

                    Case Enumerations.EQuoteMessages.RepriceFromToolsMenu
                        GetUIString = My.Resources.I18nQuoteFunctions.RepriceServiceOrderFromToolsMenu

                    Case Enumerations.EQuoteMessages.TaskPaneClone
                        'Clone this ServiceOrder
                        GetUIString = My.Resources.I18nQuoteFunctions.CloneThisServiceOrder

                    Case Enumerations.EQuoteMessages.TaskPaneDelete
                        GetUIString = My.Resources.I18nQuoteFunctions.DeleteThisServiceOrder

                    Case Enumerations.EQuoteMessages.TaskPaneExport
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportThisServiceOrder

                    Case Enumerations.EQuoteMessages.TaskPaneOpen
                        'Open this ServiceOrder
                        GetUIString = My.Resources.I18nQuoteFunctions.OpenThisServiceOrder

                    ' TaskPanePrint and QuoteToolbarPrint both read PrintThisServiceOrder, so the
                    ' two messages return the same string.
                    Case Enumerations.EQuoteMessages.TaskPanePrint
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintThisServiceOrder

                    Case Enumerations.EQuoteMessages.TaskPaneUnlock
                        'UnlockThisServiceOrder
                        GetUIString = My.Resources.I18nQuoteFunctions.UnlockThisServiceOrder

                    Case Enumerations.EQuoteMessages.Type
                        GetUIString = My.Resources.I18nQuoteFunctions.ServiceOrder

                    Case Enumerations.EQuoteMessages.TypeSingle
                        GetUIString = My.Resources.I18nQuoteFunctions.AreYouSureYouWantToDeleteServiceOrder_0_

                    Case Enumerations.EQuoteMessages.Unlock
                        GetUIString = My.Resources.I18nQuoteFunctions.UnlockServiceOrder
                End Select
            ' The plural sets have no CanPrint, NoPrint, comment, notes, discount, header,
            ' preview, open, clone, customer or TypeSingle entries. Those messages return
            ' String.Empty for a selection of several records.
            Case Enumerations.EQuoteSelectionTypes.Orders
                ' The IQuote overload never passes Orders, because it picks only single-record
                ' types, so callers with several records pass this type themselves. The set
                ' answers the archive, export, transfer, print, delete, reprice, convert, unlock,
                ' type and plural delete messages, and every other message returns String.Empty.
                Select Case ieMessage
                    Case Enumerations.EQuoteMessages.Archive
                        GetUIString = My.Resources.I18nQuoteFunctions.ArchiveOrders

                    Case Enumerations.EQuoteMessages.CanExport
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseOrdersCanBeExported

                    Case Enumerations.EQuoteMessages.CanTransfer
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseOrdersCanBeTransferredToELTAVEX

                    Case Enumerations.EQuoteMessages.Delete
                        GetUIString = My.Resources.I18nQuoteFunctions.DeleteOrders

                    Case Enumerations.EQuoteMessages.Export
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportOrders

                    Case Enumerations.EQuoteMessages.NoExport
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseOrdersCannotBeExported

                    Case Enumerations.EQuoteMessages.NoExportLocked
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseOrdersCannotBeExportedBecauseOneOfThemIsLocked

                    Case Enumerations.EQuoteMessages.NoTransfer
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseOrdersCannotBeTransferredToELTAVEX

                    Case Enumerations.EQuoteMessages.NoTransferCatalog
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseOrdersCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheCatalogSettings

                    Case Enumerations.EQuoteMessages.NoTransferLicense
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseOrdersCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheLicenseSettings

                    ' Print reads PrintOrders and TaskPanePrint reads PrintTheseOrders. The plural
                    ' sets have no toolbar print message.
                    Case Enumerations.EQuoteMessages.Print
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintOrders

                    Case Enumerations.EQuoteMessages.RepriceFromContextMenu
                        GetUIString = My.Resources.I18nQuoteFunctions.RepriceOrdersFromContextMenu

                    Case Enumerations.EQuoteMessages.RepriceFromToolsMenu
                        GetUIString = My.Resources.I18nQuoteFunctions.RepriceOrdersFromToolsMenu

                    ' Orders carries TaskPaneConvert but not Converting, so
                    ' GetUIString(Converting, Orders) returns String.Empty.
                    Case Enumerations.EQuoteMessages.TaskPaneConvert
                        GetUIString = My.Resources.I18nQuoteFunctions.ConvertTheseOrders

                    Case Enumerations.EQuoteMessages.TaskPaneDelete
                        GetUIString = My.Resources.I18nQuoteFunctions.DeleteTheseOrders

                    Case Enumerations.EQuoteMessages.TaskPaneExport
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportTheseOrders

                    Case Enumerations.EQuoteMessages.TaskPanePrint
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintTheseOrders

                    Case Enumerations.EQuoteMessages.TaskPaneUnlock
                        GetUIString = My.Resources.I18nQuoteFunctions.UnlockTheseOrders

                    ' Unlike Items, every plural record set has a Type entry that returns the
                    ' plural name, as the Orders resource does here.
                    Case Enumerations.EQuoteMessages.Type
                        GetUIString = My.Resources.I18nQuoteFunctions.Orders

                    Case Enumerations.EQuoteMessages.TypeLT10GT1
                        GetUIString = My.Resources.I18nQuoteFunctions.TheFollowingOrdersWillBeDeletedAreYouSureYouWantToDeleteThem

                    Case Enumerations.EQuoteMessages.TypeGT10
                        GetUIString = My.Resources.I18nQuoteFunctions.AreYouSureYouWantToDeleteThese_0_Orders

                    Case Enumerations.EQuoteMessages.Unlock
                        GetUIString = My.Resources.I18nQuoteFunctions.UnlockOrders
                End Select
            ' Quotes is the only plural record type that carries NoTransferNonJWOnly and
            ' NoConvertNonJWOnly. Orders, ReplacementOrders and ServiceOrders return
            ' String.Empty for them.
            Case Enumerations.EQuoteSelectionTypes.Quotes
                ' Quotes has the same entries as Orders plus the two non-JW texts, just as Quote
                ' extends Order.
                Select Case ieMessage
                    Case Enumerations.EQuoteMessages.Archive
                        GetUIString = My.Resources.I18nQuoteFunctions.ArchiveQuotes

                    Case Enumerations.EQuoteMessages.CanExport
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseQuotesCanBeExported

                    Case Enumerations.EQuoteMessages.CanTransfer
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseQuotesCanBeTransferredToELTAVEX

                    Case Enumerations.EQuoteMessages.Delete
                        GetUIString = My.Resources.I18nQuoteFunctions.DeleteQuotes

                    Case Enumerations.EQuoteMessages.Export
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportQuotes

                    Case Enumerations.EQuoteMessages.NoExport
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseQuotesCannotBeExported

                    Case Enumerations.EQuoteMessages.NoExportLocked
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseQuotesCannotBeExportedBecauseOneOfThemIsLocked

                    Case Enumerations.EQuoteMessages.NoTransfer
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseQuotesCannotBeTransferredToELTAVEX

                    Case Enumerations.EQuoteMessages.NoTransferCatalog
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseQuotesCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheCatalogSettings

                    Case Enumerations.EQuoteMessages.NoTransferLicense
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseQuotesCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheLicenseSettings

                    Case Enumerations.EQuoteMessages.NoTransferNonJWOnly
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseQuotesCannotBeTransferredToELTAVEXBecauseTheyConsistOfOnlyNonJWItems

                    Case Enumerations.EQuoteMessages.NoConvertNonJWOnly
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseQuotesCannotBeConvertedBecauseTheyConsistOfOnlyNonJWItems

                    Case Enumerations.EQuoteMessages.Print
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintQuotes

                    Case Enumerations.EQuoteMessages.RepriceFromContextMenu
                        GetUIString = My.Resources.I18nQuoteFunctions.RepriceQuotesFromContextMenu

                    Case Enumerations.EQuoteMessages.RepriceFromToolsMenu
                        GetUIString = My.Resources.I18nQuoteFunctions.RepriceQuotesFromToolsMenu

                    Case Enumerations.EQuoteMessages.TaskPaneConvert
                        GetUIString = My.Resources.I18nQuoteFunctions.ConvertTheseQuotes

                    Case Enumerations.EQuoteMessages.TaskPaneDelete
                        GetUIString = My.Resources.I18nQuoteFunctions.DeleteTheseQuotes

                    Case Enumerations.EQuoteMessages.TaskPaneExport
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportTheseQuotes

                    Case Enumerations.EQuoteMessages.TaskPanePrint
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintTheseQuotes

                    Case Enumerations.EQuoteMessages.TaskPaneUnlock
                        GetUIString = My.Resources.I18nQuoteFunctions.UnlockTheseQuotes

                    ' Type returns the plural Quotes word. That resource is distinct from the
                    ' Quote resource that the single set reads.
                    Case Enumerations.EQuoteMessages.Type
                        GetUIString = My.Resources.I18nQuoteFunctions.Quotes

                    Case Enumerations.EQuoteMessages.TypeLT10GT1
                        GetUIString = My.Resources.I18nQuoteFunctions.TheFollowingQuotesWillBeDeletedAreYouSureYouWantToDeleteThem

                    Case Enumerations.EQuoteMessages.TypeGT10
                        GetUIString = My.Resources.I18nQuoteFunctions.AreYouSureYouWantToDeleteThese_0_Quotes

                    Case Enumerations.EQuoteMessages.Unlock
                        GetUIString = My.Resources.I18nQuoteFunctions.UnlockQuotes
                End Select
            ' ReplacementOrders has no TaskPaneConvert case, matching the single
            ' ReplacementOrder set.
            Case Enumerations.EQuoteSelectionTypes.ReplacementOrders
                ' ReplacementOrders has every Orders entry except TaskPaneConvert.
                Select Case ieMessage
                    Case Enumerations.EQuoteMessages.Archive
                        GetUIString = My.Resources.I18nQuoteFunctions.ArchiveReplacementOrders

                    Case Enumerations.EQuoteMessages.CanExport
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseReplacementOrdersCanBeExported

                    Case Enumerations.EQuoteMessages.CanTransfer
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseReplacementOrdersCanBeTransferredToELTAVEX

                    Case Enumerations.EQuoteMessages.Delete
                        GetUIString = My.Resources.I18nQuoteFunctions.DeleteReplacementOrders

                    Case Enumerations.EQuoteMessages.Export
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportReplacementOrders

                    Case Enumerations.EQuoteMessages.NoExport
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseReplacementOrdersCannotBeExported

                    Case Enumerations.EQuoteMessages.NoExportLocked
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseReplacementOrdersCannotBeExportedBecauseOneOfThemIsLocked

                    Case Enumerations.EQuoteMessages.NoTransfer
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseReplacementOrdersCannotBeTransferredToELTAVEX

                    Case Enumerations.EQuoteMessages.NoTransferCatalog
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseReplacementOrdersCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheCatalogSettings

                    Case Enumerations.EQuoteMessages.NoTransferLicense
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseReplacementOrdersCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheLicenseSettings

                    Case Enumerations.EQuoteMessages.Print
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintReplacementOrders

                    Case Enumerations.EQuoteMessages.RepriceFromContextMenu
                        GetUIString = My.Resources.I18nQuoteFunctions.RepriceReplacementOrdersFromContextMenu

                    Case Enumerations.EQuoteMessages.RepriceFromToolsMenu
                        GetUIString = My.Resources.I18nQuoteFunctions.RepriceReplacementOrdersFromToolsMenu

                    Case Enumerations.EQuoteMessages.TaskPaneDelete
                        GetUIString = My.Resources.I18nQuoteFunctions.DeleteTheseReplacementOrders

                    Case Enumerations.EQuoteMessages.TaskPaneExport
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportTheseReplacementOrders

                    Case Enumerations.EQuoteMessages.TaskPanePrint
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintTheseReplacementOrders

                    Case Enumerations.EQuoteMessages.TaskPaneUnlock
                        GetUIString = My.Resources.I18nQuoteFunctions.UnlockTheseReplacementOrders

                    Case Enumerations.EQuoteMessages.Type
                        GetUIString = My.Resources.I18nQuoteFunctions.ReplacementOrders

                    Case Enumerations.EQuoteMessages.TypeLT10GT1
                        GetUIString = My.Resources.I18nQuoteFunctions.TheFollowingReplacementOrdersWillBeDeletedAreYouSureYouWantToDeleteThem

                    Case Enumerations.EQuoteMessages.TypeGT10
                        GetUIString = My.Resources.I18nQuoteFunctions.AreYouSureYouWantToDeleteThese_0_ReplacementOrders

                    Case Enumerations.EQuoteMessages.Unlock
                        GetUIString = My.Resources.I18nQuoteFunctions.UnlockReplacementOrders
                End Select
            ' ServiceOrders has no TaskPaneConvert case, matching the single ServiceOrder set.
            Case Enumerations.EQuoteSelectionTypes.ServiceOrders
                ' ServiceOrders has every Orders entry except TaskPaneConvert, the same as
                ' ReplacementOrders.
                Select Case ieMessage
                    Case Enumerations.EQuoteMessages.Archive
                        GetUIString = My.Resources.I18nQuoteFunctions.ArchiveServiceOrders

                    Case Enumerations.EQuoteMessages.CanExport
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseServiceOrdersCanBeExported

                    Case Enumerations.EQuoteMessages.CanTransfer
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseServiceOrdersCanBeTransferredToELTAVEX

                    Case Enumerations.EQuoteMessages.Delete
                        GetUIString = My.Resources.I18nQuoteFunctions.DeleteServiceOrders

                    Case Enumerations.EQuoteMessages.Export
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportServiceOrders

                    Case Enumerations.EQuoteMessages.NoExport
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseServiceOrdersCannotBeExported

                    Case Enumerations.EQuoteMessages.NoExportLocked
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseServiceOrdersCannotBeExportedBecauseOneOfThemIsLocked

                    Case Enumerations.EQuoteMessages.NoTransfer
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseServiceOrdersCannotBeTransferredToELTAVEX

                    Case Enumerations.EQuoteMessages.NoTransferCatalog
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseServiceOrdersCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheCatalogSettings

                    Case Enumerations.EQuoteMessages.NoTransferLicense
                        GetUIString = My.Resources.I18nQuoteFunctions.TheseServiceOrdersCannotBeTransferredToELTAVEXBecauseOneOrMoreOfThemAreDisallowedByTheLicenseSettings

                    Case Enumerations.EQuoteMessages.Print
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintServiceOrders

                    Case Enumerations.EQuoteMessages.RepriceFromContextMenu
                        GetUIString = My.Resources.I18nQuoteFunctions.RepriceServiceOrdersFromContextMenu

                    Case Enumerations.EQuoteMessages.RepriceFromToolsMenu
                        GetUIString = My.Resources.I18nQuoteFunctions.RepriceServiceOrdersFromToolsMenu

                    Case Enumerations.EQuoteMessages.TaskPaneDelete
                        GetUIString = My.Resources.I18nQuoteFunctions.DeleteTheseServiceOrders

                    Case Enumerations.EQuoteMessages.TaskPaneExport
                        GetUIString = My.Resources.I18nQuoteFunctions.ExportTheseServiceOrders

                    Case Enumerations.EQuoteMessages.TaskPanePrint
                        GetUIString = My.Resources.I18nQuoteFunctions.PrintTheseServiceOrders

                    Case Enumerations.EQuoteMessages.TaskPaneUnlock
                        GetUIString = My.Resources.I18nQuoteFunctions.UnlockTheseServiceOrders

                    Case Enumerations.EQuoteMessages.Type
                        GetUIString = My.Resources.I18nQuoteFunctions.ServiceOrders

                    Case Enumerations.EQuoteMessages.TypeLT10GT1
                        GetUIString = My.Resources.I18nQuoteFunctions.TheFollowingServiceOrdersWillBeDeletedAreYouSureYouWantToDeleteThem

                    Case Enumerations.EQuoteMessages.TypeGT10
                        GetUIString = My.Resources.I18nQuoteFunctions.AreYouSureYouWantToDeleteThese_0_ServiceOrders

                    Case Enumerations.EQuoteMessages.Unlock
                        GetUIString = My.Resources.I18nQuoteFunctions.UnlockServiceOrders
                End Select
        End Select

        ' Keeps a successful lookup from falling through into ErrorHandler, which sits in the
        ' same body.
        Exit Function

' Control arrives here from any statement after On Error, including the resource reads and the
' String.Format calls in the Cases above.
ErrorHandler:
        ' Only the return value of ErrMustStop is used here. True retries the failing
        ' statement and False goes on to log and return.
        If ErrMustStop() Then
            ' Resume runs again the statement that raised the error, not the one after it. For
            ' as long as ErrMustStop keeps returning True, the same lookup is retried, so an
            ' error that does not clear keeps control inside this handler.
            Resume
        End If

        ' Reached only when ErrMustStop returned False. Both arguments are passed in an Object
        ' array, and the function then leaves with Nothing.
        ErrorIn("QuoteFunctions.GetUIString(ieMessage,ieType)", New Object() {ieMessage, ieType}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        ' The error path returns Nothing, not the String.Empty set at the top, so the two
        ' failure results differ.
        Return Nothing
    End Function


#End Region 'Functions

End Module
