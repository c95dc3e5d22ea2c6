' Abstract base for exclusion formulas that DotPBase.RunExclFormula creates once per option, with
' a line item, data manager and catalog info, and then calls through the option overload of
' RunFormula.
#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

Public MustInherit Class ExclFormulaBase

#Region " Protected Variables "

	Protected titan_return_value As String
	Protected m_lineitem As Interfaces.Attributer.ILineItem
	Protected m_datamanager As DataManagerBase
	Protected m_catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo
	Protected m_dataFolderPath As String
	Protected m_attr_str As String = Nothing

#End Region

#Region " Constructors "

	Protected Sub New(ByVal lineitem As Interfaces.Attributer.ILineItem,
					  ByVal datamanager As DataManagerBase,
					  ByVal catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo)
		m_lineitem = lineitem
		m_datamanager = datamanager
		m_catalogInfo = catalogInfo
		' Because DataFolderName is read here, a Nothing catalog info throws during construction.
		m_dataFolderPath = catalogInfo.DataFolderName

	End Sub

#End Region

#Region " Public Methods "

	''' <summary>
	''' Both overloads return an empty string unless a subclass overrides them.
	''' </summary>
	Public Overridable Function RunFormula() As String
		Return String.Empty
	End Function


	Public Overridable Function RunFormula(ByVal ttAttr_SetCode As Interfaces.Attributer.IOption) As String
		Return String.Empty
	End Function

#End Region

#Region " Protected Methods "

	''' <summary>Gets the attribute string that will actually be used by the DotP's.</summary>
	''' <remarks>This allows multiple entry points to assign values to the attributer.</remarks>
	Protected Function attr_str() As String
		' The attribute string is fetched once and cached, but an empty result is fetched again on
		' the next call.
		If String.IsNullOrEmpty(m_attr_str) Then
			m_attr_str = m_lineitem.GetAttributeString()
		End If
		Return m_attr_str
	End Function

#End Region

End Class
