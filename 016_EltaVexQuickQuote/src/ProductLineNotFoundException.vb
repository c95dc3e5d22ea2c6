''' <summary>
''' Adds nothing to JWException; only the implicit parameterless constructor exists.
''' </summary>
Public Class ProductLineNotFoundException
    Inherits JWException


End Class
