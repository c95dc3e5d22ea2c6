Public MustInherit Class ValFormulaBase

	Protected titan_return_value As String

	Protected m_lineitem As EltaVex.QuickQuote.Interfaces.Attributer.ILineItem
	Protected m_datamanager As DataManagerBase
	Protected m_catalogInfo As EltaVex.QuickQuote.Interfaces.ProductCatalogs.ICatalogInfo
	Protected m_dataFolderPath As String
	Protected m_attr_str As String = Nothing

	' NOTE: types at this time: string, mullion, casing --> may need more here
	'		Note when using cad_mullion you have to match m_AttributeSetName because there are three of them in validation file

	Public Sub New(lineitem As EltaVex.QuickQuote.Interfaces.Attributer.ILineItem, datamanager As DataManagerBase, catalogInfo As EltaVex.QuickQuote.Interfaces.ProductCatalogs.ICatalogInfo)

		m_lineitem = lineitem
		m_datamanager = datamanager
		m_catalogInfo = catalogInfo
		m_dataFolderPath = catalogInfo.DataFolderName

	End Sub

	Public MustOverride Function RunFormula() As String

End Class
