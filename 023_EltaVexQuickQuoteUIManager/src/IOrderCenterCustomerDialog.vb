''' <summary>
''' The dialog in which an order-center user picks the end customer of an imported quote
''' (ImportManager asks for it; the user interface implements it).
''' </summary>
Public Interface IOrderCenterCustomerDialog
    ReadOnly Property SelectedOrderCtrCustomer As String
    Property OrderCtrCustomerChanged As Boolean
    Sub InitializeObject(title As String, caption As String)
    Function ShowDialog() As DialogResult
End Interface
