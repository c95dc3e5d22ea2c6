' Groups line items by position into four lists (bottom, left, right, top) and holds an optional
' directed graph of line items that callers set and read. Add sends a line item to the list for
' its direction and skips one that is already there. Each list property returns the live list, so
' changes made through it change this object.
Imports EltaVex.QuickQuote.Interfaces

Public Class DrawingInfo
	Implements Interfaces.Attributer.IDrawingInfo

	Private bottomLineItemList As New List(Of Interfaces.Attributer.ILineItem)
	Private leftLineItemList As New List(Of Interfaces.Attributer.ILineItem)
	Private rightLineItemList As New List(Of Interfaces.Attributer.ILineItem)
	Private topLineItemList As New List(Of Interfaces.Attributer.ILineItem)
	''' <summary>
	''' Stays Nothing until a caller sets LineItemGraph.
	''' </summary>
	Private _LineItemGraphRepresentation As Interfaces.Graph.ILineItemDirectedGraph

	Public Property LineItemGraph As Interfaces.Graph.ILineItemDirectedGraph Implements Interfaces.Attributer.IDrawingInfo.LineItemGraph
		Get
			Return _LineItemGraphRepresentation
		End Get
		Set(value As Interfaces.Graph.ILineItemDirectedGraph)
			_LineItemGraphRepresentation = value
		End Set
	End Property

	Public ReadOnly Property BottomLineitems As List(Of Interfaces.Attributer.ILineItem) Implements Interfaces.Attributer.IDrawingInfo.BottomLineitems
		Get
			Return Me.bottomLineItemList
		End Get
	End Property
	Public ReadOnly Property LeftLineitems As List(Of Interfaces.Attributer.ILineItem) Implements Interfaces.Attributer.IDrawingInfo.LeftLineitems
		Get
			Return Me.leftLineItemList
		End Get
	End Property
	Public ReadOnly Property RightLineitems As List(Of Interfaces.Attributer.ILineItem) Implements Interfaces.Attributer.IDrawingInfo.RightLineitems
		Get
			Return Me.rightLineItemList
		End Get
	End Property
	Public ReadOnly Property TopLineitems As List(Of Interfaces.Attributer.ILineItem) Implements Interfaces.Attributer.IDrawingInfo.TopLineitems
		Get
			Return Me.topLineItemList
		End Get
	End Property

	''' <summary>
	''' A direction outside these four cases leaves every list unchanged and raises no error.
	''' </summary>
	Public Sub Add(direction As LineitemLocations, lineitem As Interfaces.Attributer.ILineItem) Implements Interfaces.Attributer.IDrawingInfo.Add

		Select Case direction
			Case LineitemLocations.Bottom
				AddLineitem(Me.bottomLineItemList, lineitem)
			Case LineitemLocations.Left
				AddLineitem(Me.leftLineItemList, lineitem)
			Case LineitemLocations.Right
				AddLineitem(Me.rightLineItemList, lineitem)
			Case LineitemLocations.Top
				AddLineitem(Me.topLineItemList, lineitem)
		End Select
	End Sub
	Private Sub AddLineitem(listOfLineItems As List(Of Interfaces.Attributer.ILineItem), lineitem As Interfaces.Attributer.ILineItem)
		If listOfLineItems Is Nothing Then
			listOfLineItems = New List(Of Interfaces.Attributer.ILineItem)
		End If

		' Contains uses the line item's Equals, so an item appears at most once per list but may
		' be added to several direction lists.
		If listOfLineItems.Contains(lineitem) = False Then
			listOfLineItems.Add(lineitem)
		End If

	End Sub

End Class
