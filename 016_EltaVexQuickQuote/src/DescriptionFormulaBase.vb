''' <summary>
''' Abstract base for description formulas. It stores the line item, data manager and catalog info
''' given at construction for subclasses, whose RunFormula is the only abstract member. The four
''' public description strings start empty rather than Nothing.
''' </summary>
Public MustInherit Class DescriptionFormulaBase

    Protected titan_return_value As String

    Protected m_lineitem As Interfaces.Attributer.ILineItem
    Protected m_datamanager As DataManagerBase
    Protected m_catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo

    Public FullDescription As String = String.Empty
    Public ShortDescription As String = String.Empty
    Public BriefDescription As String = String.Empty
    Public TagDescription As String = String.Empty

    Protected Sub New(lineitem As Interfaces.Attributer.ILineItem, datamanager As DataManagerBase, ByVal catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo)
        m_lineitem = lineitem
        m_datamanager = datamanager
        m_catalogInfo = catalogInfo
    End Sub

    Public MustOverride Sub RunFormula()

End Class
