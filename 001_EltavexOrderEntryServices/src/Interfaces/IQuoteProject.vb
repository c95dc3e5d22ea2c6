' Describes a quote's project: a numeric unique ID, a string project ID, quote number, Guid, floor
' count, ASG number, building type and a settable Dirty flag, plus Reload, IsValid and Save.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces

    Public Interface IQuoteProject

#Region " Properties "

        Property ProjectUniqueId As Integer

        Property ProjectId As String

        Property QuoteNumber As String

        Property ProjectGuid As Guid

        Property NumberOfFloors As Integer

        Property ASGNumber As String

        Property BuildingType As Global.EltaVex.QuickQuote.OrderEngine.BuildingTypes

        Property Dirty As Boolean

#End Region

#Region " Methods "

        Function Reload() As Boolean

        Function IsValid() As Boolean

        Sub Save()

#End Region

    End Interface

End Namespace
