' Exposes a customer's item records as a forward-only cursor over a list the data manager returns
' in one call. The constructor picks a single query from the first non-empty filter, checked in
' this order: attribute string, generic name, SKU, and finally customer number and entity alone.
' Each Read moves to the next record, and the properties return fields of that current record.
Imports EltaVex.QuickQuote.Interfaces.Model

Friend Class ItemCustList
    Implements EltaVex.QuickQuote.Interfaces.CatalogManager.IItemCustList

    Private m_data As List(Of EltaVex.QuickQuote.Interfaces.Model.IItemCust)
    ''' <summary>
    ''' A value of -1 means Read has not been called yet. After the end of data the index keeps
    ''' growing, so Read keeps returning False.
    ''' </summary>
    Private m_currentIndex As Integer = -1
    Private m_currentItem As EltaVex.QuickQuote.Interfaces.Model.IItemCust = Nothing

    ''' <summary>
    ''' Each current-record property needs a prior Read that returned True. Before that, or after
    ''' the end, m_currentItem is Nothing and access throws NullReferenceException.
    ''' </summary>
    Public ReadOnly Property AttributeString As String Implements Interfaces.CatalogManager.IItemCustList.AttributeString
        Get
            Return m_currentItem.AttributeString
        End Get
    End Property

    Public ReadOnly Property CustNo As String Implements Interfaces.CatalogManager.IItemCustList.CustNo
        Get
            Return m_currentItem.CustomerNumber
        End Get
    End Property

    Public ReadOnly Property Entity As String Implements Interfaces.CatalogManager.IItemCustList.Entity
        Get
            Return m_currentItem.Entity
        End Get
    End Property

    Public ReadOnly Property GenericItemNo As String Implements Interfaces.CatalogManager.IItemCustList.GenericItemNo
        Get
            Return m_currentItem.GenericName
        End Get
    End Property

    Public ReadOnly Property Price As Double Implements Interfaces.CatalogManager.IItemCustList.Price
        Get
            Return m_currentItem.Price
        End Get
    End Property

    Public ReadOnly Property ResponseString As String Implements Interfaces.CatalogManager.IItemCustList.ResponseString
        Get
            Return m_currentItem.ResponseString
        End Get
    End Property

    Public ReadOnly Property SKU As String Implements Interfaces.CatalogManager.IItemCustList.SKU
        Get
            Return m_currentItem.Sku
        End Get
    End Property

    Friend Sub New(ByVal dataManager As Interfaces.ProductCatalogs.IDataManager, ByVal custNo As String, ByVal entity As String, ByVal attrStr As String, ByVal genericName As String, ByVal sku As String)
        ' Example: attrStr "" with genericName "G1" and sku "S1" calls
        ' GetItemCustDataByGenericItemID, so the SKU is ignored.
        If Not String.IsNullOrEmpty(attrStr) Then
            m_data = dataManager.GetItemCustDataByAttrStr(custNo, entity, attrStr)
        ElseIf Not String.IsNullOrEmpty(genericName) Then
            m_data = dataManager.GetItemCustDataByGenericItemID(custNo, entity, genericName)
        ElseIf Not String.IsNullOrEmpty(sku) Then
            m_data = dataManager.GetItemCustDataBySKU(custNo, entity, sku)
        Else
            m_data = dataManager.GetItemCustDataByCustNo(custNo, entity)
        End If
    End Sub

    Public Function Read() As Boolean Implements Interfaces.CatalogManager.IItemCustList.Read
        Try
            ' A Nothing or empty list returns False without moving the index.
            If m_data Is Nothing OrElse m_data.Count = 0 Then Return False
            If m_currentIndex < 0 Then
                m_currentIndex = 0
            Else
                m_currentIndex += 1
            End If
            ' Stepping past the last record clears the current item before False is returned.
            If m_currentIndex >= m_data.Count Then
                m_currentItem = Nothing
                Return False
            End If
            m_currentItem = m_data.Item(m_currentIndex)
            Return True
        Catch exOuter As Exception
            Throw
        End Try
    End Function

End Class
