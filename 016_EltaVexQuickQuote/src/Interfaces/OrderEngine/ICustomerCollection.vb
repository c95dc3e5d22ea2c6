' Enumerable customer set with read-only, version and last-updated markers. It is indexed by
' position or key and supports add, remove, flush and refresh.
Namespace Interfaces.OrderEngine
	Public Interface ICustomerCollection
		Inherits IEnumerable(Of ICustomer)

		ReadOnly Property Count() As Integer
		ReadOnly Property IsReadOnly() As Boolean
		ReadOnly Property LastUpdated() As String
		Default ReadOnly Property Item(ByVal index As Integer) As ICustomer
		Default ReadOnly Property Item(ByVal key As String) As ICustomer
		ReadOnly Property Version() As String

		''' <summary>
		''' ItemID is passed ByRef, so the call can hand back the id of the new customer. Only
		''' ItemID, name, contact and phone are required; the other arguments default to Nothing,
		''' and SoldToID defaults to 0.
		''' </summary>
		Function Add(ByRef ItemID As Integer, ByVal Name As String, ByVal Contact As String,
					 ByVal Phone As String, Optional ByVal Address As String = Nothing, Optional ByVal City As String = Nothing,
					 Optional ByVal State As String = Nothing, Optional ByVal Zip As String = Nothing, Optional ByVal Country As String = Nothing,
					 Optional Fax As String = Nothing, Optional ByVal SoldToID As Integer = 0, Optional ByVal EndCustomerID As String = Nothing,
					 Optional ByVal EmailAddress As String = Nothing, Optional ByVal CellPhone As String = Nothing, Optional ByVal footerComments As String = Nothing) As ICustomer
		Function Contains(ByVal key As String) As Boolean
		Sub Flush()
		Sub Refresh()
		Sub Remove(ByVal index As Integer)
		Sub Remove(ByVal key As String)
		''' <summary>
		''' Removes by sold-to id, as an alternative to removing by index or by key.
		''' </summary>
		Sub RemoveBySoldToID(ByVal SoldToID As Integer)

	End Interface
End Namespace
