' Editable country record: a name, a code, and state/province and zip name strings.
Namespace Interfaces.OrderEngine
	Public Interface ICountry

		Property ZipPCName() As String
		Property StateProvinceName() As String
		Property Code() As String
		Property A3() As String
		Property A2() As String
		Property Name() As String

	End Interface
End Namespace
