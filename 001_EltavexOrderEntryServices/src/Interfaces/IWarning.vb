' Holds a warning as a read-write code and description, the same shape as IMessage.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces

    Public Interface IWarning

#Region " Properties "

        Property Code As String

        Property Description As String

#End Region

    End Interface

End Namespace
