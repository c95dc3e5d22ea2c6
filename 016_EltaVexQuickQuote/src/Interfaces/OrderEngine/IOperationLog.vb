' Operation log entry: a dated record of one operation (its type, success, salesman, quote and
' catalog) with detail lines. AddDetail appends a line. LoadDetails returns an Integer and fills
' the Details collection. StoreNew writes a new entry and Remove removes it. IOperationLogList
' exposes one Log at a time, moved forward by Read.
Namespace Interfaces.OrderEngine
	Public Interface IOperationLog

		ReadOnly Property Details() As IOperationLogDetailCollection
		ReadOnly Property Key() As String
		ReadOnly Property LogID() As Integer

		Property LogDate() As DateTime
		Property Salesman() As String
		Property QuoteNumber() As String
		Property CatalogID() As String
		Property OpType() As String
		ReadOnly Property OpTypeFull() As String
		Property OpSuccessful() As Boolean

		Sub AddDetail(ByVal Detail As String)
		Function LoadDetails() As Integer
		Sub Remove()
		Sub StoreNew()

	End Interface

	Public Interface IOperationLogDetail
		ReadOnly Property DetailID() As Integer
		ReadOnly Property LogID() As Integer
		ReadOnly Property Description() As String
	End Interface

	Public Interface IOperationLogDetailCollection
		Inherits IEnumerable(Of IOperationLogDetail)

		ReadOnly Property Count() As Integer
		Default ReadOnly Property Item(ByVal index As Integer) As IOperationLogDetail

	End Interface

	Public Interface IOperationLogList

		ReadOnly Property Log() As IOperationLog

		Function Read() As Boolean
	End Interface
End Namespace
