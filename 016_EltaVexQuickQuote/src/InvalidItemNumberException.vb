''' <summary>
''' Exception that holds the item number it was raised for, read through ItemNumber; it passes no
''' message to its base.
''' </summary>
Public Class InvalidItemNumberException
    Inherits JWException

    Public ReadOnly Property ItemNumber() As String
        Get
            Return m_itemNumber
        End Get
    End Property

    Private m_itemNumber As String = String.Empty

    Public Sub New(itemNumber As String)
        m_itemNumber = itemNumber
    End Sub
End Class
