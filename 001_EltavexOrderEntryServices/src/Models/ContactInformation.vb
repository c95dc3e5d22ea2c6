' Carries a contact's phone, email, tax and discount details behind IContactInformation, with all
' members as settable auto-properties. Clone is shallow: value fields and strings are copied, but
' the clone and the original share the same Discounts dictionary and Taxes list instances. A
' change made through either copy's collections therefore shows up in both. Assign new collections
' to the clone to make it independent.
Namespace Global.Eltavex.OrderEntry.Services.Models
	Public Class ContactInformation
    Implements Interfaces.Container.IContactInformation, ICloneable

    Public Property AccrueTaxes() As Boolean Implements Interfaces.Container.IContactInformation.AccrueTaxes
    Public Property CellPhone() As String Implements Interfaces.Container.IContactInformation.CellPhone
    Public Property Contact() As String Implements Interfaces.Container.IContactInformation.Contact
    Public Property ContactInformationId() As Guid Implements Interfaces.Container.IContactInformation.ContactInformationId
    Public Property DayPhone() As String Implements Interfaces.Container.IContactInformation.DayPhone
    ''' <summary>
    ''' Shared by reference with every clone, and Nothing until a caller assigns it.
    ''' </summary>
    Public Property Discounts() As Interfaces.IDiscountDictionary Implements Interfaces.Container.IContactInformation.Discounts
    Public Property EmailAddress() As String Implements Interfaces.Container.IContactInformation.EmailAddress
    Public Property EndCustomerNumber() As String Implements Interfaces.Container.IContactInformation.EndCustomerNumber
    Public Property EveningPhone() As String Implements Interfaces.Container.IContactInformation.EveningPhone
    Public Property Fax() As String Implements Interfaces.Container.IContactInformation.Fax
    Public Property LinkId() As Guid Implements Interfaces.Container.IContactInformation.LinkId
    ''' <summary>
    ''' Adding or removing an ITax through a clone's list changes the original's list too.
    ''' </summary>
    Public Property Taxes() As System.Collections.Generic.List(Of Interfaces.Container.ITax) Implements Interfaces.Container.IContactInformation.Taxes
    ''' <summary>
    ''' Active is a Byte, not a Boolean, so values other than 0 and 1 can be stored.
    ''' </summary>
    Public Property Active() As Byte Implements Interfaces.Container.IContactInformation.Active
    Public Property UseSMS() As Boolean Implements Interfaces.Container.IContactInformation.UseSMS
    Public Property UseEmail() As Boolean Implements Interfaces.Container.IContactInformation.UseEmail
    Public Property LanguageID() As Integer Implements Interfaces.Container.IContactInformation.LanguageID

    Public Function Clone() As Interfaces.Container.IContactInformation Implements Interfaces.Container.IContactInformation.Clone
      Return CType(MemberwiseClone(), Interfaces.Container.IContactInformation)
    End Function
    ''' <summary>
    ''' Public and callable directly; it returns the same shallow copy as Clone, typed as Object.
    ''' </summary>
    Public Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
      Return Me.Clone
    End Function

  End Class
End Namespace
