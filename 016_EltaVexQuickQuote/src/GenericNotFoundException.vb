''' <summary>
''' Exception that holds the generic it was raised for, read through Generic; it passes no message
''' to its base.
''' </summary>
Public Class GenericNotFoundException
    Inherits JWException

    Public ReadOnly Property Generic() As String
        Get
            Return m_generic
        End Get
    End Property

    Private m_generic As String = String.Empty

    Public Sub New(generic As String)
        m_generic = generic
    End Sub
End Class
