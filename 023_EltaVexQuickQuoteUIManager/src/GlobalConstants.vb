''' <summary>
''' Holds project-wide string constants; kgsProjectName ends with a period.
''' </summary>
Public Module GlobalConstants

    Friend Const kgsProjectName As String = "QQUIManager."
    Public Const kgsInternetExplorerHomePage As String = "http://www.microsoft.com/windows/ie/default.asp"

End Module
