' Pairs a product group code with its description as two read-only strings.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Catalog

    Public Interface IIncidentProductGroup

#Region " Properties "

        ReadOnly Property ProductGroupCode As String

        ReadOnly Property ProductGroupDescription As String

#End Region

    End Interface

End Namespace
