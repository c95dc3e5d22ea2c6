''' <summary>
''' Common base of the engine's exceptions; each constructor forwards its arguments unchanged to
''' Exception.
''' </summary>
Public Class JWException
    Inherits Exception

    Public Sub New()
        Call MyBase.New()
    End Sub

    Public Sub New(message As String)
        Call MyBase.New(message)
    End Sub

    Public Sub New(message As String, Inner As Exception)
        Call MyBase.New(message, Inner)
    End Sub

End Class
