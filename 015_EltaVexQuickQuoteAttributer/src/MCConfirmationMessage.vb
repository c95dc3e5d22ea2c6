' Holds a message and a Boolean that records the user's response to it.
Option Compare Text

Friend Class MCConfirmationMessage
    Public Message As String
    Public UserResponse As Boolean
End Class
