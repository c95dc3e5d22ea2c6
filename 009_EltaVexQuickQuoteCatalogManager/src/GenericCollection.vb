' Holds catalog generics keyed case-insensitively by GenericItemID and answers lookups by that key
' or by description. The loading constructor asks the data manager for the generics of one product
' group and wraps each one in a Generic bound to the given catalog and product line. String
' lookups try the keyed dictionary first and fall back to a linear scan that compares Description
' ignoring case. Errors in the lookups and in AddGeneric go to the HuntERR31 handler: if
' ErrMustStop returns True, Resume re-runs the failing statement; otherwise ErrorIn is called.
Imports System.Collections.ObjectModel
Imports NLog
Imports EltaVex.QuickQuote.Interfaces.Model

Friend Class GenericCollection
    Inherits KeyedCollection(Of String, EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric)
    Implements EltaVex.QuickQuote.Interfaces.CatalogManager.IGenericCollection, System.Collections.IEnumerable

    Private Shared m_logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Uses KeyedCollection's default comparer, so keys in a collection built this way are
    ''' case-sensitive, unlike the loading constructor below.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal catalog As Interfaces.CatalogManager.ICatalog, ByVal dataManager As Interfaces.ProductCatalogs.IDataManager, ByVal productGroupId As String, ByVal productLine As Interfaces.CatalogManager.IProductLine)
        ' With this comparer, "ab12" and "AB12" are the same key, so adding a second generic whose
        ' ID differs only in case raises an ArgumentException.
        MyBase.New(New QuickQuote.ComparisonClasses.StringEqualityComparer(StringComparison.OrdinalIgnoreCase))
        Try
            ' Only the dictionary values are used; each item's key comes from GetKeyForItem. A
            ' Nothing or empty result leaves the collection empty.
            Dim dictGenerics As Dictionary(Of String, IGeneric) = dataManager.GetGenericsByProductGroup(productGroupId)
            If dictGenerics IsNot Nothing AndAlso dictGenerics.Count > 0 Then
                For Each kvp As KeyValuePair(Of String, IGeneric) In dictGenerics
                    Me.Add(New Generic(catalog, dataManager, productLine, kvp.Value))
                Next
            End If
        Catch ex As Exception
            ' Logs the catalog, product group and product line for context, then rethrows so the
            ' caller still sees the failure.
            m_logger.ErrorException(String.Format("An unexpected error occurred.  Catalog={0}, Product group={1}, Product line={2}", catalog.CatalogConfig.CatalogName, productGroupId, productLine.ProductLineID), ex)
            Throw
        End Try
    End Sub

    Private ReadOnly Property IGenericCollection_Count As Integer Implements Interfaces.CatalogManager.IGenericCollection.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric Implements Interfaces.CatalogManager.IGenericCollection.Item
        Get
            ' An out-of-range index returns Nothing instead of throwing
            ' ArgumentOutOfRangeException.
            If index < 0 OrElse index >= Me.Count Then Return Nothing
            Return MyBase.Item(index)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal genericItemId As String) As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric Implements Interfaces.CatalogManager.IGenericCollection.Item
        Get
            On Error GoTo L1
            ' Example: "Widget" first matches a GenericItemID of "WIDGET". Only if no such key
            ' exists is it matched against a Description of "widget". A key match always wins over
            ' a description match.
            If String.IsNullOrEmpty(genericItemId) Then Return Nothing

            'check the dictionary directly to make sure a requested item doesn't already exist within the collection
            ' before manually iterating the entire collection to search for the item.
            If Me.Contains(genericItemId) Then
                Return MyBase.Item(genericItemId)
            Else
                For Each generic In Me
                    If String.Equals(genericItemId, generic.Description, StringComparison.OrdinalIgnoreCase) Then
                        Return generic
                    End If
                Next
            End If
            Return Nothing
L1:
            If QuickQuote.HuntERR31.HuntERR31.ErrMustStop() Then
                Resume
            End If
            QuickQuote.HuntERR31.HuntERR31.ErrorIn("GenericCollection.Item(genericItemId)", genericItemId)
        End Get
    End Property

    ''' <summary>
    ''' Nothing is ignored. A duplicate key makes Add fail, and that error goes to the handler.
    ''' </summary>
    Private Sub AddGeneric(ByVal item As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric) Implements EltaVex.QuickQuote.Interfaces.CatalogManager.IGenericCollection.AddGeneric
        On Error GoTo L0
        If item Is Nothing = False Then
            Me.Add(item)
        End If
        Exit Sub
L0:
        If QuickQuote.HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        QuickQuote.HuntERR31.HuntERR31.ErrorIn("GenericCollection.IGenericCollection_AddGeneric(item)", item)
    End Sub

    Private Function IEnumerable_GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Non-generic enumeration walks the same items in insertion order.
        Return MyBase.GetEnumerator
    End Function

    Private Function IGenericCollection_Contains(ByVal genericItemId As System.String) As System.Boolean Implements Interfaces.CatalogManager.IGenericCollection.Contains
        On Error GoTo L0
        ' Follows the same key-then-description order as the string Item property, so Contains
        ' returns True exactly when that property would return an item.
        If String.IsNullOrEmpty(genericItemId) Then Return False

        'check this dictionary directly rather than manually iterating the list each time
        ' to see if a generic exists within the collection
        If Me.Contains(genericItemId) Then
            Return True
        End If

        For Each generic In Me
            If String.Equals(genericItemId, generic.Description, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next

        Return False
L0:
        If QuickQuote.HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        QuickQuote.HuntERR31.HuntERR31.ErrorIn("GenericCollection.IGenericCollection_Contains(genericItemId)", genericItemId)
    End Function

    ''' <summary>
    ''' The key is read once, when the item is added. If an item's GenericItemID changes afterwards,
    ''' the dictionary still holds the old key.
    ''' </summary>
    Protected Overrides Function GetKeyForItem(item As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric) As String
        Return item.GenericItemID
    End Function

End Class
