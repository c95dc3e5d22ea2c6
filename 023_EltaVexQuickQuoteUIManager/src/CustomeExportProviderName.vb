''' <summary>
''' Shared, writable fields that pair each earlier provider name with the name that replaces it.
''' </summary>
Public NotInheritable Class CustomeExportProviderName

    ''' <summary>
    ''' Original provider name. Will be replaced by ZendeVioNewName
    ''' </summary>
    Public Shared ZendeVioOldName As String = "ZendeVio"

    ''' <summary>
    ''' New static field for the renamed provider
    ''' </summary>
    Public Shared ZendeVioNewName As String = "Builders DorneTo"

    ''' <summary>
    ''' Original provider name. Will be replaced by DALTETECNewName
    ''' </summary>
    Public Shared DALTETECOldName As String = "Stock Building Supply"

    ''' <summary>
    ''' New static field for the renamed provider
    ''' </summary>
    Public Shared DALTETECNewName As String = "DORVIMEX"

End Class
