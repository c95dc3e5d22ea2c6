#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

''' <summary>
''' End formulas serve the purpose of setting<para/>
''' lineitem.FullDescription to something descriptive.
''' </summary>
Public MustInherit Class EndFormulaBase

#Region " Protected Variables "

	Protected titan_return_value As String
	Protected m_lineitem As Interfaces.Attributer.ILineItem
	Protected m_datamanager As DataManagerBase
	Protected m_catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo
	Protected m_dataFolderPath As String
	Protected m_attr_str As String = Nothing

#End Region

#Region " Public Properties "

	Public Property FullDescription As String = String.Empty

	Public Property TagDescription As String = String.Empty

#End Region

#Region " Public Methods "

	Public MustOverride Sub RunFormula()

#End Region

#Region " Constructors "

	''' <summary>
	''' catalogInfo must not be Nothing, because its DataFolderName is read here.
	''' </summary>
	Protected Sub New(ByVal lineitem As Interfaces.Attributer.ILineItem,
					  ByVal datamanager As DataManagerBase,
					  ByVal catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo)
		m_lineitem = lineitem
		m_datamanager = datamanager
		m_catalogInfo = catalogInfo
		m_dataFolderPath = catalogInfo.DataFolderName
	End Sub

#End Region

#Region " Protected Methods "

	''' <summary>Gets the attribute string that will actually be used by the DotP's.</summary>
	''' <remarks>This allows multiple entry points to assign values to the attributer.</remarks>
	Protected Function attr_str() As String
		' Cached on first use, but an empty or Nothing result is fetched again on the next
		' call. A subclass can set m_attr_str beforehand to supply its own attribute string.
		If String.IsNullOrEmpty(m_attr_str) Then
			m_attr_str = m_lineitem.GetAttributeString()
		End If
		Return m_attr_str
	End Function

#End Region

End Class
