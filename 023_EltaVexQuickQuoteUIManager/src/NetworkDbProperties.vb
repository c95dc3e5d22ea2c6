''' <summary>
''' Key names for network database connection settings; each constant holds the key text, not the
''' setting's value.
''' </summary>
Public NotInheritable Class NetworkDbProperties

    Protected Sub New()
    End Sub

    Public Const ServerName As String = "Servername"
    Public Const UseWindowsAuth As String = "UseWindowsAuth"
    Public Const UserID As String = "UserID"
    Public Const Password As String = "Password"
    Public Const Database As String = "Database"

End Class
