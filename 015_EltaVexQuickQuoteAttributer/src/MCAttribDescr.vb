' Describes one mass-change attribute by its description text and its type, and turns the type
' text into an AttributeTypeValues value once, at construction. The catalog passed in is kept so
' that the attribute names linked to the description can be loaded on first request and then
' served from a cache.
Option Compare Text

Imports JP = EltaVex.QuickQuote.Interfaces.Attributer

Friend Class MCAttribDescr
    Implements JP.IMassChangeAttributeDescription

    Private m_catalog As Interfaces.CatalogManager.ICatalog
    Private m_attrDescription As String
    Private m_attrType As String
    Private m_attrTypeValue As AttributeTypeValues
    ''' <summary>
    ''' Nothing here means the names have not been loaded yet.
    ''' </summary>
    Private m_nameList As Specialized.StringCollection = Nothing


    Public Sub New(ByVal catalog As Interfaces.CatalogManager.ICatalog, ByVal description As String, ByVal attributeType As String)
        m_catalog = catalog
        m_attrDescription = description
        m_attrType = attributeType
        ' The translation runs only here, so AttributeTypeValue always matches the type text given
        ' to the constructor.
        m_attrTypeValue = AttributeFunctions.TranslateAttributeTypeTextToValue(m_attrType)
    End Sub

    Public ReadOnly Property AttributeDescription As String Implements JP.IMassChangeAttributeDescription.AttributeDescription
        Get
            Return m_attrDescription
        End Get
    End Property

    Public ReadOnly Property AttributeType As String Implements JP.IMassChangeAttributeDescription.AttributeType
        Get
            Return m_attrType
        End Get
    End Property

    Public ReadOnly Property AttributeTypeValue As AttributeTypeValues Implements JP.IMassChangeAttributeDescription.AttributeTypeValue
        Get
            Return m_attrTypeValue
        End Get
    End Property

    Public Function GetAttributeNames() As Specialized.StringCollection
        ' The catalog is read until one read completes. Later calls return the same cached
        ' collection, so later catalog changes are not seen.
        If m_nameList Is Nothing Then
            Dim names As New Specialized.StringCollection()
            ' Using disposes the name reader whether the loop ends normally or by an exception.
            Using list = m_catalog.GetMCAttributeNamesList(m_attrDescription)
                Do While list.Read()
                    ' Names are added in the order the reader returns them, and duplicates are
                    ' kept because StringCollection does not reject them.
                    names.Add(list.AttributeName)
                Loop
            End Using
            m_nameList = names
        End If
        Return m_nameList
    End Function

End Class
