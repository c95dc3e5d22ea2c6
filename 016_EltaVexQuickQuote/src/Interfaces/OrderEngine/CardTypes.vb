' Card types are numbered from 1, so the default value 0 names no card.
Namespace Interfaces.OrderEngine
	Public Enum CardTypes
		AmericanExpress = 1
		Discover = 2
		MasterCard = 3
		Visa = 4
	End Enum
End Namespace
