' Gathers the faults, warnings and messages raised for one transaction into three separate lists.
Namespace Global.Eltavex.OrderEntry.Services.Models
''' <summary>
''' Feedback data, which may contain Fault or Warning information.
''' </summary>

Public Class Feedback
    Implements Interfaces.IFeedback

    Public Property Faults() As List(Of Interfaces.IFault) Implements Interfaces.IFeedback.Faults
    Public Property Messages() As List(Of Interfaces.IMessage) Implements Interfaces.IFeedback.Messages
    Public Property Warnings() As List(Of Interfaces.IWarning) Implements Interfaces.IFeedback.Warnings

    ''' <summary>
    ''' Starting all three lists empty lets callers add entries or read counts without checking for
    ''' Nothing.
    ''' </summary>
    Sub New()
        Me.Faults = New List(Of Interfaces.IFault)
        Me.Messages = New List(Of Interfaces.IMessage)
        Me.Warnings = New List(Of Interfaces.IWarning)
    End Sub
End Class
End Namespace
