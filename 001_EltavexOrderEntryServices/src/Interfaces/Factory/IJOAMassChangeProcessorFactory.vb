' Creates the consumer form of the mass-change processor, the one taking mcData ByVal.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Factory
    Public Interface IJOAMassChangeProcessorFactory
        Function CreateInstance() As IJOAMassChangeProcessorConsumer
    End Interface
End Namespace
