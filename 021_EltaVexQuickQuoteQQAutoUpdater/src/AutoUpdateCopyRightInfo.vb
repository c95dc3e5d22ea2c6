''' <summary>
''' Holds only a constant. The private constructor prevents instances.
''' </summary>
Public NotInheritable Class AutoUpdateCopyRightInfo
    Public Const EndYear As String = "2015"

    Private Sub New()
        ' Block use of default constructor
    End Sub
End Class
