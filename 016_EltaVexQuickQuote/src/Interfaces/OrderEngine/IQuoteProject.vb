' Declares the project attached to a quote: Integer, String and Guid identifiers, floors, building
' type and approval status. Reload and IsValid return Boolean.
Imports EltaVex.QuickQuote.OrderEngine

Namespace Interfaces.OrderEngine
    Public Interface IQuoteProject

        Property ProjectUniqueId As Integer

        Property ProjectId As String

        Property QuoteNumber As String

        Property ProjectGuid As Guid

        Property NumberOfFloors As Integer

        Property ASGNumber As String

        Property BuildingType As BuildingTypes

        Property OrderApprovalRequestGuid As Guid

        Property ApprovalStatus As ApprovalStatusTypes

        Property Dirty As Boolean

        Function Reload() As Boolean

        Function IsValid() As Boolean

        Sub Save()

    End Interface

End Namespace
