Imports EltaVex.QuickQuote.Enumerations
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

''' <summary>
''' Checks on a quote's ship-to and sold-to addresses for the export rules of Quote.IsComplete.
''' </summary>
Friend NotInheritable Class SupportMethods
    Private Sub New()
    End Sub

    ''' <summary>
    ''' True when the address fails the check. PopulatedBadly: a part of the address (address,
    ''' city, state, zip) is empty. SoldTo and HasSoldTo: a part of the address is filled in.
    ''' With placeholderIsEmpty, the state placeholder "--" counts as empty.
    ''' </summary>
    Friend Shared Function IsCustomerComplete(customer As ICustomer, check As CustomerPropertyFlags, placeholderIsEmpty As Boolean) As Boolean
        Dim state As String = Trim(customer.State)
        If placeholderIsEmpty AndAlso state = "--" Then state = String.Empty
        Dim parts() As String = {Trim(customer.Address), Trim(customer.City), state, Trim(customer.Zip)}
        Dim filled As Integer = parts.Count(Function(part) Not String.IsNullOrEmpty(part))
        If check = CustomerPropertyFlags.PopulatedBadly Then Return filled < parts.Length
        Return filled > 0
    End Function
End Class
