' Holds three read-write lists, each of its own interface type: faults, messages and warnings.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces

    Public Interface IFeedback

#Region " Properties "

        Property Faults As List(Of IFault)

        Property Messages As List(Of IMessage)

        Property Warnings As List(Of IWarning)

#End Region

    End Interface

End Namespace
