' Abstract base for pick formulas: the constructors store the line item, the data manager, the
' catalog info and the catalog's data folder name in protected fields, and subclasses implement
' RunFormula over that state.
Imports EltaVex.QuickQuote.Interfaces

Public MustInherit Class PickFormulaBase
    ''' Class used to pick patterns using a pick rule

    'internal variables

    Protected titan_return_value As String

    Protected m_lineitem As Interfaces.Attributer.ILineItem
    Protected m_catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo
    Protected m_dataFolderPath As String
    Protected m_datamanager As DataManagerBase

    Public MustOverride Function RunFormula() As String

    ''' <summary>
    ''' Older overload that takes the data manager from lineitem.ProductCatalog.DataManager, so
    ''' lineitem and its ProductCatalog must not be Nothing.
    ''' </summary>
    <Obsolete("Only useful for backwards compatibility.")>
    Public Sub New(lineitem As Interfaces.Attributer.ILineItem, catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo)
        Me.New(lineitem, lineitem.ProductCatalog.DataManager, catalogInfo)
    End Sub

    Public Sub New(lineitem As Interfaces.Attributer.ILineItem, datamanager As DataManagerBase, catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo)
        m_lineitem = lineitem
        m_datamanager = datamanager
        m_catalogInfo = catalogInfo
        m_dataFolderPath = catalogInfo.DataFolderName
    End Sub

End Class
