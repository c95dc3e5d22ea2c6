''' <summary>
''' One plant's sales support contact, as the support contacts feed (Contacts.json) lists it.
''' </summary>
Public Class Plants
    Public Property Plant As Plant
    Public Property Email As String
    Public Property Phone As String
    Public Property Fax As String
    Public Property Address As Address
End Class

''' <summary>
''' The plant; Code is the catalog's entity.
''' </summary>
Public Class Plant
    Public Property Code As String
End Class
