' Enumerable set of countries indexed by position or by country name, with Contains by name and
' Refresh.
Namespace Interfaces.OrderEngine
	Public Interface ICountryCollection
		Inherits IEnumerable(Of ICountry)

		ReadOnly Property Count() As Integer
		Default ReadOnly Property Item(ByVal index As Integer) As ICountry
		Default ReadOnly Property Item(ByVal CountryName As String) As ICountry

		Function Contains(ByVal CountryName As String) As Boolean
		Sub Refresh()

	End Interface
End Namespace
