''' <summary>
''' A plain holder for an incident product group's code and description. The public setters are used
''' when loading rows, and the private interface properties give callers read-only access to the
''' same two fields.
''' </summary>
Friend Class IncidentProductGroup
    Implements EltaVex.QuickQuote.Interfaces.CatalogManager.IIncidentProductGroup

#Region "Current Member Values"

    Private msProductGroupCode As String
    Private msProductGroupDescription As String

#End Region

#Region "Properties"

    Private ReadOnly Property IIncidentProductGroup_ProductGroupCode() As String Implements Interfaces.CatalogManager.IIncidentProductGroup.ProductGroupCode
        Get
            Return Me.msProductGroupCode
        End Get
    End Property

    Public Property ProductGroupCode As String
        Get
            Return Me.msProductGroupCode
        End Get
        Set(item As String)
            Me.msProductGroupCode = item
        End Set
    End Property

    Private ReadOnly Property IIncidentProductGroup_ProductGroupDescription() As String Implements Interfaces.CatalogManager.IIncidentProductGroup.ProductGroupDescription
        Get
            Return Me.msProductGroupDescription
        End Get
    End Property

    Public Property ProductGroupDescription As String
        Get
            Return Me.msProductGroupDescription
        End Get
        Set(item As String)
            Me.msProductGroupDescription = item
        End Set
    End Property

#End Region

End Class
