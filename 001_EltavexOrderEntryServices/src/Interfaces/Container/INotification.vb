' A notification recipient keyed by a Guid, with name, email address, contact number and an
' integer LanguageID like the one on IContactInformation.
Imports Eltavex.OrderEntry.Services.Interfaces.Collection

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Container
    Public Interface INotification
        Property NotificationId() As Guid
        Property Name() As String
        Property EmailAddress() As String
        Property ContactNumber() As String
        Property LanguageID() As Integer
        Function Clone() As INotification
    End Interface
End Namespace
