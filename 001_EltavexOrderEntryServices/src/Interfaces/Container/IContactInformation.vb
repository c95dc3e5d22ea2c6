' Contact details keyed by ContactInformationId and LinkId, with phones, fax, email and end
' customer number, whether taxes are accrued, the ITax list and discount dictionary kept for the
' contact, the UseSMS and UseEmail choices, a LanguageID and an Active byte like the one on
' IAddress.
Imports Eltavex.OrderEntry.Services.Interfaces.Collection

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Container
    Public Interface IContactInformation
        Property AccrueTaxes() As Boolean
        Property CellPhone() As String
        Property Contact() As String
        Property ContactInformationId() As Guid
        Property DayPhone() As String
        Property EmailAddress() As String
        Property EndCustomerNumber() As String
        Property EveningPhone() As String
        Property Fax() As String
        Property LinkId() As Guid
        Property Taxes() As List(Of Interfaces.Container.ITax)
        Property Discounts() As Interfaces.IDiscountDictionary
        Property Active() As Byte

        Property UseSMS() As Boolean
        Property UseEmail() As Boolean
        Property LanguageID() As Integer
        Function Clone() As IContactInformation
    End Interface
End Namespace
