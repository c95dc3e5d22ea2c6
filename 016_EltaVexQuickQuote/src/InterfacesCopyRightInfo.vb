''' <summary>
''' Holds a constant only. The private constructor prevents instances.
''' </summary>
Public NotInheritable Class InterfacesCopyRightInfo
    Public Const EndYear As String = "2015"

    Private Sub New()

    End Sub
End Class
