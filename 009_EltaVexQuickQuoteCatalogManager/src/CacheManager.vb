' Clears cached catalog data at four levels: everything, one data category, the category mapped
' from a table name, or the distinct categories found in a set of data rows. Each clearing path
' first clears the data manager's cache and then the matching in-memory collections on the Catalog
' given at construction. The table-name and row overloads resolve categories and then call the
' category overload. Every failure is logged and rethrown.
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

''' <summary>
''' Provides cache-related functionality
''' </summary>
Public Class CacheManager

  Implements ICacheManager

#Region " m_logger "
  Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
#End Region

#Region " m_catalog "
  Private m_catalog As Catalog
#End Region

#Region " Constructor "
  ''' <summary>
  ''' Only code in the same assembly can create one; all overloads act on this catalog.
  ''' </summary>
  Friend Sub New(ByVal catalog As Catalog)
    m_catalog = catalog
  End Sub
#End Region

#Region " ClearCache "
  Public Sub ClearCache() Implements ICacheManager.ClearCache
    Try
      ' Full clear resets the data manager and then each top-level catalog collection in turn.
      m_catalog.DataManager.ClearCache()
      m_catalog.ClearEntities()
      m_catalog.ClearHasBookCodes()
      m_catalog.ClearIncidentProdGroups()
      m_catalog.ClearMatchReferences()
      m_catalog.ClearPriceVersions()
      m_catalog.ClearProductLines()
    Catch ex As Exception
      m_logger.ErrorException(String.Empty, ex)
      ' A bare Throw keeps the original stack trace for the caller.
      Throw
    End Try
  End Sub

  Public Sub ClearCache(ByVal category As DataCategoryTypes) Implements ICacheManager.ClearCache
    Try
      ' The data manager is cleared for every category, even those that reach Case Else and change
      ' nothing in the catalog.
      Me.m_catalog.DataManager.ClearCache(category)

      Select Case category

        Case DataCategoryTypes.Entity
          Me.m_catalog.ClearEntities()

        Case DataCategoryTypes.HasBookCodes
          Me.m_catalog.ClearHasBookCodes()

        Case DataCategoryTypes.Match_References
          Me.m_catalog.ClearMatchReferences()

        Case DataCategoryTypes.PriceVersion
          Me.m_catalog.ClearPriceVersions()

        Case DataCategoryTypes.IncidentProdGroup
          Me.m_catalog.ClearIncidentProdGroups()

        Case DataCategoryTypes.ProductLine
          Me.m_catalog.ClearProductLines()

        Case DataCategoryTypes.ProductGroup
          ' Product and pricing groups are held per product line, so each loaded line is visited.
          For Each currentLine As ProductLine In Me.m_catalog.ProductLines
            currentLine.ClearProductGroups()
          Next

        Case DataCategoryTypes.PricingGroup
          For Each currentLine As ProductLine In Me.m_catalog.ProductLines
            currentLine.ClearPricingGroups()
          Next

        ' These three categories keep the existing generics. Only their rules are dropped and
        ' their alternate description and MIDEVIO visibility are refreshed.
        Case DataCategoryTypes.Generic,
            DataCategoryTypes.GenericLocal,
            DataCategoryTypes.GenericDescription
          For Each currentLine As ProductLine In Me.m_catalog.ProductLines
            For Each currentGroup As ProductGroup In currentLine.ProductGroups
              For Each currentGeneric As Interfaces.CatalogManager.IGeneric In currentGroup.Generics
                ' DirectCast expects every IGeneric here to be the concrete Generic; any other
                ' implementation throws InvalidCastException, which is logged and rethrown.
                Dim myGeneric As Generic = DirectCast(currentGeneric, Generic)
                myGeneric.ClearRules()
                myGeneric.RefreshAlternateDescription()
                myGeneric.RefreshMidevioVisible()
              Next
            Next
          Next

        ' Unlike the generic categories above, an attribute change discards each group's generics
        ' outright.
        Case DataCategoryTypes.ProductGroupAttribute
          For Each currentLine As ProductLine In Me.m_catalog.ProductLines
            For Each currentGroup As ProductGroup In currentLine.ProductGroups
              currentGroup.ClearGenerics()
            Next
          Next

        ' Any other category clears only the data manager cache.
        Case Else

      End Select

    Catch ex As Exception
      m_logger.ErrorException("category=" & CType(category, Integer), ex)
      Throw
    End Try
  End Sub

  Public Sub ClearCache(ByVal tableName As String) Implements ICacheManager.ClearCache
    Try
      ' Table names with no mapped category are ignored without logging.
      Dim category As DataCategoryTypes = Nothing
      If DataCategoryTypeFunctions.TryGetCategoryFromTableName(tableName, category) Then
        ClearCache(category)
      End If
    Catch ex As Exception
      m_logger.ErrorException("tableName=" & tableName, ex)
      Throw
    End Try
  End Sub

  Public Sub ClearCache(ByVal rows As DataRow()) Implements ICacheManager.ClearCache
    ' Null or empty input returns at once, without logging.
    If rows Is Nothing Then Exit Sub
    If rows.Length = 0 Then Exit Sub
    Try
      ' Duplicate categories are dropped so each one is cleared once; for example, five rows from
      ' two tables that map to the same category cause a single ClearCache call.
      Dim categories As New List(Of DataCategoryTypes)
      For Each row As DataRow In rows
        Dim category As DataCategoryTypes = Nothing
        If DataCategoryTypeFunctions.TryGetCategoryFromTableName(row.Table.TableName, category) Then
          If Not categories.Contains(category) Then
            categories.Add(category)
          End If
        End If
      Next

      For Each category As DataCategoryTypes In categories
        ClearCache(category)
      Next

    Catch ex As Exception
      m_logger.ErrorException(String.Empty, ex)
      Throw
    End Try
  End Sub
#End Region

End Class
