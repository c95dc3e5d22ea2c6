' Outcome for one line item: the item, a success flag and result text.
Namespace Interfaces.Attributer
	Public Interface IMassChangeResult
		ReadOnly Property LineItem As ILineItem
		ReadOnly Property LineItemChangedOK As Boolean
		ReadOnly Property LineItemChangedResults As String
	End Interface
End Namespace
