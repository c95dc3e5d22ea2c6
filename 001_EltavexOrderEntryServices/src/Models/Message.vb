Namespace Global.Eltavex.OrderEntry.Services.Models
''' <summary>
''' Message data that provide information to the user, but not necessary and error or warning.
''' </summary>
''' <remarks>A Message code must start with "I" and be 4 characters.</remarks>


Public Class Message
    Implements Interfaces.IMessage

    Public Property Code() As String Implements Interfaces.IMessage.Code
    Public Property Description() As String Implements Interfaces.IMessage.Description

    ''' <summary>
    ''' Stores the code as given. The "I" prefix and four-character length from the remarks are not
    ''' checked here.
    ''' </summary>
    Sub New(ByVal code As String, ByVal description As String)
        Me.Code = code
        Me.Description = description
    End Sub
End Class
End Namespace
