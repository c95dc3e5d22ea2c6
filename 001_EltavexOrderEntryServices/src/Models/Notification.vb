' Holds a notification contact made up of a name, email address, contact number, language ID and
' identifier. Because the constructor takes parameters, the class has no parameterless
' constructor, so every instance is created with all five values. Clone keeps the same
' NotificationId, unlike the Discount and ItemData copies.
Option Strict On
Option Explicit On

Imports Eltavex.OrderEntry.Services.Interfaces.Container

Namespace Global.Eltavex.OrderEntry.Services.Models
    Public Class Notification
        Implements INotification, ICloneable


        Public Sub New(ByVal notificationId As Guid, _
                       ByVal name As String, _
                       ByVal emailAddress As String, _
                       ByVal contactNumber As String, _
                       ByVal languageID As Integer)
            Me.NotificationId = notificationId
            Me.Name = name
            Me.EmailAddress = emailAddress
            Me.ContactNumber = contactNumber
            Me.LanguageID = languageID
        End Sub

        Public Property EmailAddress() As String Implements Interfaces.Container.INotification.EmailAddress
        Public Property ContactNumber() As String Implements Interfaces.Container.INotification.ContactNumber
        Public Property Name() As String Implements Interfaces.Container.INotification.Name
        Public Property NotificationId() As Guid Implements Interfaces.Container.INotification.NotificationId
        Public Property LanguageID() As Integer Implements Interfaces.Container.INotification.LanguageID


        ''' <summary>
        ''' This Clone is Public, not Friend as in the other models, so code outside the assembly
        ''' can call it on the class directly.
        ''' </summary>
        Public Function Clone() As Interfaces.Container.INotification Implements Interfaces.Container.INotification.Clone
            ' MemberwiseClone returns a Notification, and a Notification implements INotification,
            ' so the cast succeeds. All properties are strings, an Integer or a Guid, so the copy
            ' is independent.
            Return CType(Me.MemberwiseClone(), INotification)
        End Function

        #Region "Implements ICloneable"

        Private Function Clone1() As Object Implements ICloneable.Clone
            Return Me.Clone()
        End Function

        #End Region

    End Class
End Namespace
