' Declares a mass change of one attribute across many line items. GetAttributesThatCanChange,
' GetAttributeToChange or CreateMCAttributeDescription yields IMassChangeAttributeDescription
' values for a catalog, and GetFromValues and GetToValues list candidate strings for the items
' being changed. CaptureCurrentAttributeValues and ChangeAll act on one line item at a time,
' ChangeAll with a from and a to string. ClearPreviousValues and ClearResults take the item list,
' and ClearResults also accepts a single item.
Namespace Interfaces.Attributer
	Public Interface IMassChange
		Property CallerIsSummaryCheckingReport As Boolean
		Sub CaptureCurrentAttributeValues(lineitem As ILineItem, attributeToChange As IMassChangeAttributeDescription)
		Sub ChangeAll(lineitem As ILineItem, attributeToChange As IMassChangeAttributeDescription, fromValue As String, toValue As String)
		Sub ClearPreviousValues(lineitemsBeingChanged As List(Of ILineItem))
		Sub ClearResults(lineitemBeingChanged As ILineItem)
		Sub ClearResults(lineitemsBeingChanged As List(Of ILineItem))
		Function GetAttributesThatCanChange(catalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog, lineitemsBeingChanged As List(Of ILineItem)) As IMassChangeAttributeDescriptionCollection
		Function GetAttributeToChange(catalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog, lineitemsBeingChanged As List(Of ILineItem), attrDesc As String) As IMassChangeAttributeDescription
		Function GetFromValues(lineitemsBeingChanged As List(Of ILineItem), attributeToChange As IMassChangeAttributeDescription) As List(Of String)
		Function GetToValues(lineitemsBeingChanged As List(Of ILineItem), attributeToChange As IMassChangeAttributeDescription) As List(Of String)
		Function CreateMCAttributeDescription(catalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog, description As String, attributeType As String) As IMassChangeAttributeDescription
	End Interface
End Namespace
