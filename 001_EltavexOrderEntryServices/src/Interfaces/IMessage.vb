' Holds a message as a read-write pair of strings: a code and a description.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces

    Public Interface IMessage

#Region " Properties "

        Property Code As String

        Property Description As String

#End Region

    End Interface

End Namespace
