' Carries a description, a Guid identifier and a Decimal price as plain read-write properties
' behind the additional-component container interface, with no logic of its own.
Namespace Global.Eltavex.OrderEntry.Services.Models
    Public Class AdditionalComponent
        Implements Interfaces.Container.IAdditionalComponent

        Public Property Description As String Implements Interfaces.Container.IAdditionalComponent.Description

        Public Property Id As Guid Implements Interfaces.Container.IAdditionalComponent.Id

        Public Property Price As Decimal Implements Interfaces.Container.IAdditionalComponent.Price

    End Class
End Namespace
