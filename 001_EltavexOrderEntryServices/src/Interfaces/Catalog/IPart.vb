' Describes one part for an entity as read-only values: its descriptions, generic, graphic, item
' number, product group, status, UOM and WHS codes, a response string and one Double price.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Catalog

    Public Interface IPart

        ReadOnly Property Entity As String

        ReadOnly Property Description1 As String

        ReadOnly Property Description2 As String

        ''' <summary>
        ''' Description sits beside Description1 and Description2 as its own property; this contract
        ''' does not say how it relates to them.
        ''' </summary>
        ReadOnly Property Description As String

        ReadOnly Property Generic As String

        ReadOnly Property Graphic As String

        ReadOnly Property ResponseString As String

        ReadOnly Property ItemNumber As String

        ''' <summary>
        ''' LeadTime is a String here, while ILeadtime.Leadtime is a Double, so moving between them
        ''' needs parsing.
        ''' </summary>
        ReadOnly Property LeadTime As String

        ReadOnly Property Price01 As Double

        ReadOnly Property ProductGroupId As String

        ReadOnly Property StatusCode As String

        ReadOnly Property UOMCode As String

        ReadOnly Property WHSCode As String

    End Interface

End Namespace
