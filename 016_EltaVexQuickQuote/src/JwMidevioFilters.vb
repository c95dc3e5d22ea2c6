Imports System.Collections.ObjectModel
Imports EltaVex.QuickQuote.Interfaces

''' <summary>
''' Filters are keyed by FilterName. Adding a second filter with an existing name throws
''' ArgumentException.
''' </summary>
Class JwMidevioFilters
  Inherits KeyedCollection(Of String, JwMidevioFilter)
  Implements IFilterCollection

  Private Const mc_KEY_CURRENTFILTER As String = "CurrentFilter"
  Private Const mc_SECTION_FILTERS As String = "Filters"
  Private Const mc_SECTION_USERINFO As String = "UserInfo"

#Region " IEPCFilters Implementation "
  Private Function IFilterCollection_GetEnumerator() As IEnumerator(Of IFilter) Implements IEnumerable(Of IFilter).GetEnumerator
    ' This works because IEnumerator(Of T) is covariant, so an enumerator of JwMidevioFilter serves as
    ' one of IFilter.
    Return Me.GetEnumerator()
  End Function

  Private ReadOnly Property IFilterCollection_Item(ByVal key As String) As IFilter Implements IFilterCollection.Item
    Get
      ' A missing key throws KeyNotFoundException; check Contains first.
      Return MyBase.Item(key)
    End Get
  End Property

  Private ReadOnly Property IFilterCollection_Item(ByVal index As Integer) As IFilter Implements IFilterCollection.Item
    Get
      Return MyBase.Item(index)
    End Get
  End Property

  Private Overloads Sub Add(ByVal value As IFilter) Implements IFilterCollection.Add
    On Error GoTo ErrorHandler

    ' Only JwMidevioFilter instances are accepted. Any other IFilter fails the cast, and the error
    ' handler reports it.
    MyBase.Add(CType(value, JwMidevioFilter))
    Return

ErrorHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("JwMidevioFilters.IEPCFilters_Add(value)", value, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Private Function IFilterCollection_Contains(ByVal key As String) As Boolean Implements IFilterCollection.Contains
    Return MyBase.Contains(key)
  End Function

  Private ReadOnly Property IFilterCollection_Count() As Integer Implements IFilterCollection.Count
    Get
      Return MyBase.Count
    End Get
  End Property

  Private Sub IFilterCollection_Remove(ByVal index As Integer) Implements IFilterCollection.Remove
    MyBase.RemoveAt(index)
  End Sub

  Private Sub IFilterCollection_Remove(ByVal key As String) Implements IFilterCollection.Remove
    ' A missing key makes Remove return False, which is ignored, so no error is raised.
    MyBase.Remove(key)
  End Sub

  Private Sub Save(ByVal INIFilePath As String) Implements IFilterCollection.Save
    On Error GoTo ErrorHandler

    Dim midevioFilter As JwMidevioFilter
    ' Each filter writes only if it is dirty, so unchanged filters are not rewritten.
    For Each midevioFilter In Me
      midevioFilter.Save(INIFilePath)
    Next
    Return

ErrorHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("JwMidevioFilters.IEPCFilters_Save(INIFilePath)", INIFilePath, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub
#End Region

  ''' <summary>
  ''' Return the Key property of the provided value
  ''' </summary>
  ''' <param name="item">Item to be evaluated</param>
  ''' <returns>The value of the Key property</returns>
  ''' <remarks>The query requires the Key property, this function tells the query how to get the key</remarks>
  Protected Overrides Function GetKeyForItem(item As JwMidevioFilter) As String
    ' The key is read when the item is added. A later change to the name leaves the old key in
    ' place.
    Return item.FilterName
  End Function
End Class
