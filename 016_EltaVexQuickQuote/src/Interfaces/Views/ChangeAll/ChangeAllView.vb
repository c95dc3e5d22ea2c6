' Declares the contracts for a change-all screen and the data it displays. IChangeAllView is the
' surface a caller drives: it enables or disables each action, shows or hides prices and value
' lists, lists catalogs and line rows, prints, asks for new-quote details and closes with a
' Windows Forms DialogResult. The screen's rows are ILineData items, which nest sub-rows and carry
' a list of IChangedAttributeData, each with its own status and result text. ProgressTypes names
' the progress indicators the view can hand back.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Namespace Interfaces.Views.ChangeAll
''' <summary>
''' One attribute whose value differs on a line: its before and after values as strings, plus a
''' status and result text for that single change.
''' </summary>
Public Interface IChangedAttributeData
  ReadOnly Property Description() As String
  ReadOnly Property OriginalValue() As String
  ReadOnly Property NewValue() As String
  ReadOnly Property Status() As ChangedAttributeStatusTypes
  ReadOnly Property ResultText() As String
End Interface
End Namespace

Namespace Interfaces.Views.ChangeAll
''' <summary>
''' Only three distinct values exist: NotSet is 0, LoadingLineItems is 1 and ChangingLineItems is 2.
''' The later names reuse these, so a Select Case cannot tell an alias from its target, and ToString
''' on a shared value may return any of the names that hold it.
''' </summary>
Public Enum ProgressTypes
  NotSet
  LoadingLineItems
  ChangingLineItems
  ' Further names that the other parts use.
  SetupChangeAllScreen = LoadingLineItems
  ChangingItems = ChangingLineItems
  Popup = LoadingLineItems
  InView = ChangingLineItems
End Enum
End Namespace

Namespace Interfaces.Views.ChangeAll
''' <summary>
''' One row on the screen. SubLines makes rows a tree, so any code that totals or prints rows must
''' recurse into them. IncludeInChangeAll is the only settable member, which lets the view record
''' the user's choice for each row.
''' </summary>
Public Interface ILineData
  Property IncludeInChangeAll() As Boolean
  ReadOnly Property Detail() As IDetail
  ReadOnly Property OriginalQtyNetPrice() As Double
  ReadOnly Property NewQtyNetPrice() As Double
  ReadOnly Property LineNumber() As String
  ReadOnly Property Location() As String
  ReadOnly Property ChangedAttributes() As List(Of IChangedAttributeData)
  ReadOnly Property SubLines() As List(Of ILineData)
  ReadOnly Property Status() As ChangedLineItemStatusTypes
  ReadOnly Property ResultText() As String
  Function GetDescription() As String
End Interface
End Namespace

Namespace Interfaces.Views.ChangeAll
Public Interface IChangeAllView
  Sub DisableView()
  Sub EnableView()
  ''' <summary>
  ''' Because the aliases share values, asking for Popup returns the same kind of indicator as
  ''' LoadingLineItems, and asking for InView the same as ChangingLineItems.
  ''' </summary>
  Function GetProgressIndicator(ByVal type As ProgressTypes) As IProgressIndicator

  Sub DisableChange()
  Sub EnableChange()

  Sub DisablePrint()
  Sub EnablePrint()

  Sub DisablePrintPreview()
  Sub EnablePrintPreview()

  Sub DisableAcceptChanges()
  Sub EnableAcceptChanges()

  Sub DisableSaveChangesToNewQuote()
  Sub EnableSaveChangesToNewQuote()

  Sub ShowOriginalPrice(ByVal price As Double)
  Sub HideNewPrice()
  Sub ShowNewPrice(ByVal price As Double)

  Sub HidePriceDifference()
  Sub ShowPriceDifference(ByVal difference As Double)

  Sub ShowCatalogList(ByVal quote As IQuote, ByVal catalogs As IEnumerable(Of ICatalog))
  Sub SelectCatalog(ByVal catalog As ICatalog)

  Sub ShowData(ByVal items As IEnumerable(Of ILineData))

  Sub PopulateAttributesThatCanChangeList(ByVal attributes As IMassChangeAttributeDescriptionCollection)

  Sub PopulateFromValueList(ByVal values As List(Of String))

  Sub PopulateToValueList(ByVal values As List(Of String))
  Sub HideToValueList()
  Sub ShowToValueList()

  Sub HideToValueText()
  Sub ShowToValueText()

  Sub ShowMessageToUser(caption As String, message As String)

  ''' <summary>
  ''' The three totals are passed in, so printed figures match whatever the caller computed rather
  ''' than being worked out again by the view.
  ''' </summary>
  Sub PrintData(ByVal quote As IQuote, ByVal items As IEnumerable(Of ILineData),
                ByVal originalPrice As Double, ByVal newPrice As Double,
                ByVal priceDifference As Double)
  Sub PrintPreviewData(ByVal quote As IQuote, ByVal items As IEnumerable(Of ILineData),
                       ByVal originalPrice As Double, ByVal newPrice As Double,
                       ByVal priceDifference As Double)

  Sub CloseView(ByVal result As DialogResult)

  ''' <summary>
  ''' Follows the Try pattern: the Boolean reports success, and the ByRef arguments carry the new
  ''' quote number and a map from each old item id to its new item id.
  ''' </summary>
  Function TryGetNewQuoteInfo(ByVal quote As IQuote,
                              ByRef newQuoteNumber As String,
                              ByRef oldItemIdToNewItemIdMapping As Dictionary(Of Integer, Integer)) _
     As Boolean

  Sub ShowDebugView(ByVal quote As Orderengine.IQuote, ByVal lineitems As Dictionary(Of Orderengine.IDetail, Attributer.ILineItem))

  Sub SetCaption(ByVal quoteNumber As String)
End Interface
End Namespace
