Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager

Public Class CatalogManagerInitializationContext
    Implements ICatalogManagerInitializationContext

#Region " Private Members "

    Private ReadOnly m_catalogContextList As New List(Of ICatalogInitializationContext)
    Private ReadOnly m_catalogsIniLocation As String
    Private ReadOnly m_settings As ISettings

#End Region

#Region " Constructor "

    Public Sub New(ByVal settings As ISettings)
        m_settings = settings

        ' The ini path is built from the application's directory, not from the current working
        ' directory.
        m_catalogsIniLocation = IO.Path.Combine(My.Application.Info.DirectoryPath, "Catalogs.ini")

        CreateCatalogContextList()
    End Sub

#End Region

#Region " Public Instance Properties "

    Public ReadOnly Property CatalogContextList() As IList(Of ICatalogInitializationContext) Implements ICatalogManagerInitializationContext.CatalogContextList
        Get
            ' Returns the field itself, so callers that add or remove entries change this object's
            ' list.
            Return m_catalogContextList
        End Get
    End Property

#End Region

#Region " Private Sub "

    Private Sub CreateCatalogContextList()

        Dim catalogSectionNames As String() = IniFunctions.ReadIniSectionKeys("Catalogs", m_catalogsIniLocation)
        For Each catalogSectionName As String In catalogSectionNames
            ' Empty key names are skipped. Each remaining key also names the ini section that the
            ' new context reads its own settings from.
            If Not String.IsNullOrEmpty(catalogSectionName) Then
                m_catalogContextList.Add(New CatalogInitializationContext(m_settings, m_catalogsIniLocation, catalogSectionName))
            End If
        Next

    End Sub

#End Region

End Class
