Imports System.ComponentModel

Namespace Global.Eltavex.OrderEntry.Services.Models
    Public Class Consumer
        Implements ICloneable
        Implements Interfaces.IConsumer

        Public Property Address As Interfaces.Container.IAddress Implements Interfaces.IConsumer.Address

        Public Property Addresses As List(Of Interfaces.Container.IAddress) Implements Interfaces.IConsumer.Addresses

        Public Property ConsumerID As Guid Implements Interfaces.IConsumer.ConsumerID

        Public Property CustomerNumber As String Implements Interfaces.IConsumer.CustomerNumber

        Public Property EndCustomerNumber As String Implements Interfaces.IConsumer.EndCustomerNumber

        Public Property Dirty As Boolean Implements Interfaces.IConsumer.Dirty

        Public Property Footer As String Implements Interfaces.IConsumer.Footer

        Public Property LinkID As Guid Implements Interfaces.IConsumer.LinkID

        Public Property Name As String Implements Interfaces.IConsumer.Name

        Public Property PriceLevel As Integer Implements Interfaces.IConsumer.PriceLevel

        Public Property SalesmanName As String Implements Interfaces.IConsumer.SalesmanName

        Public Property ShippingMethod As Global.EltaVex.QuickQuote.OrderEngine.EServiceOrderShippingMethod Implements Interfaces.IConsumer.ShippingMethod

        Public Property Comment As String Implements Interfaces.IConsumer.Comment

        ''' <summary>
        ''' Used to determine if the consumer info should be saved
        ''' </summary>
        ''' <returns></returns>
        Public Property Active As Byte Implements Interfaces.IConsumer.Active

        ''' <summary>
        ''' Container for Customer amount information and other types of 
        ''' information 
        ''' </summary>
        ''' <param name="name">Name of the Consumer (ie Commercial)</param>
        Public Sub New(name As String)
            ' Only the name is set. The ids stay Guid.Empty, PriceLevel 0, Dirty False, Active 0
            ' and Addresses Nothing.
            Me.Name = name
        End Sub

        ''' <summary>
        ''' Leaves every value as it is.
        ''' </summary>
        Public Sub Clear() Implements Interfaces.IConsumer.Clear
            'do nothing but must have for EF
        End Sub

        ''' <summary>
        ''' Checks if consumer is empty or not
        ''' </summary>
        ''' <returns>a boolean value indictiting if the Customer is empty or is not empty</returns>
        Public Function IsEmpty() As Boolean Implements Interfaces.IConsumer.IsEmpty
            ' Only these three strings decide emptiness. A consumer holding just a CustomerNumber,
            ' Comment or CustomerPO still reports empty.
            Return String.IsNullOrEmpty(Me.Name) AndAlso
                String.IsNullOrEmpty(Me.Footer) AndAlso
                String.IsNullOrEmpty(Me.SalesmanName)
        End Function

        ''' <summary>
        ''' Shallow copy of Consumer
        ''' </summary>
        ''' <returns>consumer</returns>
        Public Function Clone() As Interfaces.IConsumer Implements Interfaces.IConsumer.Clone
            ' Shallow copy: the clone shares the Address object and the Addresses list with the
            ' original, so changes made inside them show in both.
            Return Me.MemberwiseClone()
        End Function

        ''' <summary>
        ''' Routes ICloneable through the typed Clone so both paths give the same copy.
        ''' </summary>
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function

        Public Property CustomerPO As String Implements Interfaces.IConsumer.CustomerPO
    End Class
End Namespace
