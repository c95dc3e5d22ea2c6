' One discount: a Guid id, a DiscountTypes kind, a DiscountConsumers target and a Single value.
Imports Eltavex.OrderEntry.Services.Enums

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
Public Interface IDiscountStrategy

	Property Id As Guid

	Property Type As DiscountTypes

	Property Consumer As DiscountConsumers

	Property Value As Single
End Interface
End Namespace
