Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
''' <summary>
''' This Interface is used to define expose the method used to Attribute an Item.
''' </summary>
Public Interface IOneAttributerStrategy
	''' <summary>
	''' Returns an <see cref="Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy">IAttributerStrategy</see> based on the passes 
	''' in instance of <see cref="Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy">IAttributerStrategy</see>.
	''' </summary>
	''' <returns>Attribute as <see cref="Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy">IAttributerStrategy</see></returns>
	Function Attributer(ByVal li As IAttributerStrategy) As IAttributerStrategy

End Interface
End Namespace
