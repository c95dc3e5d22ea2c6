Namespace Global.Eltavex.OrderEntry.Services.Models
''' <summary>
''' Warning data that likely prevent a transaction from completing a successful update or insert into the database.
''' </summary>
''' <remarks>A Warning code must start with "W".</remarks>

Public Class Warning
    Implements Interfaces.IWarning

    Public Property Code() As String Implements Interfaces.IWarning.Code
    Public Property Description() As String Implements Interfaces.IWarning.Description

    ''' <summary>
    ''' Stores the code as given. The "W" prefix from the remarks is not checked here, and neither
    ''' are Nothing or empty values.
    ''' </summary>
    Sub New(ByVal code As String, ByVal description As String)
        Me.Code = code
        Me.Description = description
    End Sub
End Class
End Namespace
