' Holds two display wrappers for catalogs. CatalogListInfo pairs a catalog with text fixed at
' construction, using the localized All text when the catalog is Nothing, and ToString returns
' that text. CatalogTreeNode is a tree node that shows and returns the catalog's name, and its
' ToString returns the same All text when its catalog is Nothing.
#Region " Imports "

Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager

#End Region

Friend NotInheritable Class CatalogListInfo

#Region " Public Sub New "

  Public Sub New(ByVal catalog As ICatalog)
    m_catalog = catalog

    If m_catalog Is Nothing Then
      Me.m_displayText = My.Resources.I18nQuoteListFilter.All
    Else
      Me.m_displayText = Me.m_catalog.CatalogConfig.CatalogName
    End If
  End Sub

  ''' <summary>
  ''' The given text is used as is, even with a Nothing catalog, so only the other constructor
  ''' applies the All label.
  ''' </summary>
  Public Sub New(ByVal catalog As ICatalog, displayText As String)
    m_catalog = catalog
    Me.m_displayText = displayText
  End Sub

#End Region 'Constructors

#Region " Public Properties "

  Public ReadOnly Property Catalog As ICatalog
    Get
      Return m_catalog
    End Get
  End Property

#End Region 'Properties

#Region " Public Methods "

  Public Overrides Function ToString() As String
    Return Me.m_displayText
  End Function

#End Region 'Methods

#Region " Private Instance Fields "

  Private m_catalog As ICatalog
  Private m_displayText As String = String.Empty

#End Region 'Instance fields

End Class

NotInheritable Class CatalogTreeNode
  Inherits TreeNode

#Region " Public Sub New "

  Public Sub New(ByVal catalog As ICatalog)
    Me.Text = catalog.CatalogConfig.CatalogName
    m_catalog = catalog
  End Sub

#End Region 'Constructors

#Region " Public Properties "

  Public ReadOnly Property Catalog As ICatalog
    Get
      Return m_catalog
    End Get
  End Property

#End Region 'Properties

#Region " Public Methods "

  Public Overrides Function ToString() As String
    If m_catalog Is Nothing Then
      Return My.Resources.I18nQuoteListFilter.All
    Else
      Return Me.m_catalog.CatalogConfig.CatalogName
    End If
  End Function

#End Region 'Methods

#Region " Private Instance Fields "

  Private m_catalog As ICatalog

#End Region 'Instance fields

End Class
