' List of operation log details exposed through IOperationLogDetailCollection, whose Item returns
' Nothing for an index below zero or at or past Count instead of throwing.
Option Strict On
Option Explicit On


Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Friend Class OperationLogDetailCollection
    Inherits List(Of IOperationLogDetail)
    Implements IOperationLogDetailCollection

    Private ReadOnly Property IMidevioOperationLogDetailCollection_Count() As Integer Implements IOperationLogDetailCollection.Count
        Get
            Return Count
        End Get
    End Property

    Private ReadOnly Property IMidevioOperationLogDetailCollection_Item(index As Integer) As IOperationLogDetail Implements IOperationLogDetailCollection.Item
        Get
            If index < 0 OrElse index >= Count Then Return Nothing
            Return item(index)
        End Get
    End Property

    Public Sub New()
    End Sub
End Class
