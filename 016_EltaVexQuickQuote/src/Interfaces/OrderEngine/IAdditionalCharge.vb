' Additional charges on a quote. Each charge is editable, tracks a Dirty flag, saves itself and
' can be copied to another quote by id. The collection is bound to one QuoteId and indexed by
' position or charge code. It supports add, remove, reload, save and copying the whole set to
' another quote.
Namespace Interfaces.OrderEngine

	Public Interface IAdditionalCharge

		Property AdditionalCharge() As Double
		Property AutoCalc() As Boolean
		Property ChargeCode() As String
		Property Description() As String
		Property Dirty() As Boolean
		Property UnitCharge() As String
		Property UserInput() As String

		Function Copy(ByVal quoteId As Integer) As IAdditionalCharge
		Sub Save()

	End Interface

	Public Interface IAdditionalChargeCollection
		Inherits IEnumerable(Of IAdditionalCharge)

		ReadOnly Property Count() As Integer
		Default ReadOnly Property Item(ByVal index As Integer) As IAdditionalCharge
		''' <summary>
		''' Looks a charge up by its charge code, the same key that Contains and the string overload
		''' of Remove use.
		''' </summary>
		Default ReadOnly Property Item(ByVal chargeCode As String) As IAdditionalCharge
		ReadOnly Property QuoteId() As Integer

		Function Add(ByVal chargeCode As String, ByVal description As String, ByVal userInput As String,
								 ByVal unitCharge As String, ByVal autoCalc As Boolean, ByVal additionalCharge As Double) As IAdditionalCharge
		Function Contains(ByVal chargeCode As String) As Boolean
		Function Copy(ByVal quoteId As Integer) As IAdditionalChargeCollection
		Sub Remove(ByVal index As Integer)
		Sub Remove(ByVal chargeCode As String)
		Sub Reload()
		Sub Save()

	End Interface
End Namespace
