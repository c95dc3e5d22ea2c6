Namespace Global.Eltavex.OrderEntry.Services.Models
''' <summary>
''' Fault data that likely prevent a transaction from completing a successful update or insert into the database.
''' </summary>

Public Class Fault
    Implements Interfaces.IFault

    Public Property Code() As String Implements Interfaces.IFault.Code
    Public Property Description() As String Implements Interfaces.IFault.Description

    ''' <summary>
    ''' This is the only constructor, so a code and a description must be given. Neither is checked
    ''' for Nothing or empty.
    ''' </summary>
    Sub New(ByVal code As String, ByVal description As String)
        Me.Code = code
        Me.Description = description
    End Sub
End Class
End Namespace
