' Gives one entity a leadtime code and a leadtime held as a Double; all three are read-only.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Catalog

    Public Interface ILeadtime

#Region " Properties "

        ReadOnly Property Entity As String

        ReadOnly Property LeadtimeCode As String

        ReadOnly Property Leadtime As Double

#End Region

    End Interface

End Namespace
