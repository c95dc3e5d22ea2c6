' Stores a postal address as six text fields plus identifiers, a type, an active flag and contact
' information. The constructor fills only the text fields. IsEmpty checks only those fields. Both
' Clone paths return the same shallow copy.
Imports System.ComponentModel
Namespace Global.Eltavex.OrderEntry.Services.Models
    Public Class Address
        Implements ICloneable
        Implements Interfaces.Container.IAddress

        ''' <summary>
        ''' Parameters arrive with state before zip, but each goes to its own property, so
        ''' assignment order does not matter. AddressID, LinkId, Type, Active and the contact
        ''' members keep their defaults.
        ''' </summary>
        Public Sub New(address As String,
                       extendedAddress As String,
                       city As String,
                       state As String,
                       zip As String,
                       country As String)

            Me.Address = address
            Me.AddressExtended = extendedAddress
            Me.City = city
            Me.Zip = zip
            Me.State = state
            Me.Country = country
        End Sub

        ''' <summary>
        ''' Required to satisify EF
        ''' </summary>
        Public Sub Clear() Implements Interfaces.Container.IAddress.Clear
            'do nothing but must have for EF
        End Sub

        ''' <summary>
        ''' shallow copy of address
        ''' </summary>
        ''' <returns>address</returns>
        Public Function Clone() As Interfaces.Container.IAddress Implements Interfaces.Container.IAddress.Clone
            ' MemberwiseClone copies fields one level deep: strings and Guids become independent,
            ' but ContactInformation and the ContactInformations list stay shared, so adding to
            ' the copy's list also changes the original's.
            Return Me.MemberwiseClone()
        End Function

        ''' <summary>
        ''' Routes the untyped ICloneable.Clone to the typed Clone above, so both interfaces yield
        ''' the same shallow copy.
        ''' </summary>
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function

        ''' <summary>
        ''' Checks if address is empty or not
        ''' </summary>
        ''' <returns>a boolean value indictiting if the address is empty or is not empty</returns>
        Public Function IsEmpty() As Boolean Implements Interfaces.Container.IAddress.IsEmpty
            ' True only when all six text fields are Nothing or empty; ids, Type, Active and
            ' contacts are ignored. A single space counts as filled, so City = " " gives False.
            Return String.IsNullOrEmpty(Me.Address) AndAlso
                String.IsNullOrEmpty(Me.AddressExtended) AndAlso
                String.IsNullOrEmpty(Me.City) AndAlso
                String.IsNullOrEmpty(Me.Zip) AndAlso
                String.IsNullOrEmpty(Me.State) AndAlso
                String.IsNullOrEmpty(Me.Country)
        End Function

        Public Property Address As String

        Public Property AddressExtended As String Implements Interfaces.Container.IAddress.AddressExtended

        Public Property AddressID As Guid Implements Interfaces.Container.IAddress.AddressID

        Public Property City As String Implements Interfaces.Container.IAddress.City

        Public Property ContactInformation As Interfaces.Container.IContactInformation Implements Interfaces.Container.IAddress.ContactInformation

        Public Property ContactInformations As List(Of Interfaces.Container.IContactInformation) Implements Interfaces.Container.IAddress.ContactInformations

        Public Property Country As String Implements Interfaces.Container.IAddress.Country

        Public Property LinkId As Guid Implements Interfaces.Container.IAddress.LinkId

        Public Property State As String Implements Interfaces.Container.IAddress.State

        Public Property Zip As String Implements Interfaces.Container.IAddress.Zip

        Public Property Type As Interfaces.Container.IAddress.Types Implements Interfaces.Container.IAddress.Type

        ''' <summary>
        ''' Used to determine if the address info should be saved
        ''' </summary>
        ''' <returns></returns>
        Public Property Active As Byte Implements Interfaces.Container.IAddress.Active

    End Class
End Namespace
