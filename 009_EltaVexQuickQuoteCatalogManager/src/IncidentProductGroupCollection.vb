' Caches incident product groups in memory, keyed by product group code, and records cache
' performance counters for each lookup. InitializeObject clears the collection, resets the
' counters and reloads every row from the data manager's reader. String lookups first try the code
' key, then fall back to a description scan done with StrComp in text mode, which ignores case.
' Errors go to the HuntERR31 handler: if ErrMustStop returns True, Resume re-runs the failing
' statement; otherwise ErrorIn is called.
Imports EltaVex.QuickQuote.CachePerformanceCounterManager
Imports EltaVex.QuickQuote.CachePerformanceCounterManager.CacheType
Imports EltaVex.QuickQuote.CachePerformanceCounterManager.CacheActionType
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports System.Collections.ObjectModel


Friend Class IncidentProductGroupCollection
    Inherits KeyedCollection(Of String, IncidentProductGroup)
    Implements EltaVex.QuickQuote.Interfaces.CatalogManager.IIncidentProductGroupCollection

    Private ReadOnly Property IIncidentProductGroupCollection_Count As Integer Implements IIncidentProductGroupCollection.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    Private ReadOnly Property IProductGroupItemByIndex(ByVal index As Integer) As IIncidentProductGroup Implements IIncidentProductGroupCollection.Item
        Get
            ' An in-range index counts as a cache hit. Any other index counts as a miss and
            ' returns Nothing instead of throwing.
            If index >= 0 AndAlso index < Me.Count Then
                CachePerformanceCounterManager.Instance.IncrementCounter(pcsIncidentProductGroupCollection, CacheHIT)
                Return MyBase.Item(index)
            Else
                CachePerformanceCounterManager.Instance.IncrementCounter(pcsIncidentProductGroupCollection, CacheMISS)
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Shadows the base key lookup, so a missing key returns Nothing instead of raising
    ''' KeyNotFoundException. A code match counts as a hit, and no match at all counts as a miss. A
    ''' match found only by description changes neither counter.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal key As System.String) As IncidentProductGroup
        Get
            On Error GoTo L0
            If MyBase.Contains(key) = True Then
                Item = MyBase.Item(key)
                CachePerformanceCounterManager.Instance.IncrementCounter(pcsIncidentProductGroupCollection, CacheHIT)
            Else
                Item = Nothing
                For Each productGroup As IncidentProductGroup In Me
                    ' Text comparison makes "Pumps" match a description of "PUMPS", but the code
                    ' key itself is matched case-sensitively by the base dictionary.
                    If StrComp(key, productGroup.ProductGroupDescription, CompareMethod.Text) = 0 Then
                        Item = productGroup
                        Exit For
                    End If
                Next
            End If
            If Item Is Nothing Then
                CachePerformanceCounterManager.Instance.IncrementCounter(pcsIncidentProductGroupCollection, CacheMISS)
            End If
            Return Item
L0:
            If QuickQuote.HuntERR31.HuntERR31.ErrMustStop() Then
                Resume
            End If
            QuickQuote.HuntERR31.HuntERR31.ErrorIn("IncidentProdGroupColl.Item(key)", key)
            ' If the handler returns here, the caller gets whatever Item held when the error
            ' occurred, which may be Nothing.
            Return Item
        End Get
    End Property

    Private ReadOnly Property IProductGroupItem(ByVal key As String) As IIncidentProductGroup Implements EltaVex.QuickQuote.Interfaces.CatalogManager.IIncidentProductGroupCollection.Item
        Get
            On Error GoTo L0
            CachePerformanceCounterManager.Instance.IncrementCounter(pcsIncidentProductGroupCollection, CacheHIT)
            ' Routes through the default Item property above, so description fallback and
            ' Nothing-on-miss apply to interface callers too.
            Return Me(key)
L0:
            If QuickQuote.HuntERR31.HuntERR31.ErrMustStop() Then
                Resume
            End If
            QuickQuote.HuntERR31.HuntERR31.ErrorIn("IncidentProdGroupColl.IIncidentProductGroupCollection_Item(key)", key)
        End Get
    End Property

    Private Function IEnumerable_GetEnumerator() As IEnumerator(Of IIncidentProductGroup) Implements IEnumerable(Of IIncidentProductGroup).GetEnumerator
        ' The typed enumerator of IncidentProductGroup is returned as an enumerator of the
        ' interface type, which works because IEnumerator(Of T) is covariant.
        Return Me.GetEnumerator()
    End Function

    ''' <summary>
    ''' Shadows the base Contains, which checks only the code key, so a description match also
    ''' returns True.
    ''' </summary>
    Public Shadows Function Contains(ByVal key As System.String) As System.Boolean
        On Error GoTo L0
        If MyBase.Contains(key) = True Then
            Contains = True
        Else
            Contains = False
            For Each productGroup As IncidentProductGroup In Me
                If StrComp(key, productGroup.ProductGroupDescription, CompareMethod.Text) = 0 Then
                    Contains = True
                    Exit For
                End If
            Next
        End If
        Exit Function
L0:
        If QuickQuote.HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        QuickQuote.HuntERR31.HuntERR31.ErrorIn("IncidentProdGroupColl.Item(key)", key)
    End Function

    Private Function IIncidentProductGroupCollection_Contains(ByVal key As System.String) As System.Boolean Implements Interfaces.CatalogManager.IIncidentProductGroupCollection.Contains
        On Error GoTo L0
        ' Interface callers get the same code-then-description check.
        Return Contains(key)
L0:
        If QuickQuote.HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        QuickQuote.HuntERR31.HuntERR31.ErrorIn("IncidentProdGroupColl.Item(key)", key)
    End Function

    Public Sub InitializeObject(ByVal irDataManager As IDataManager, ByVal irCatalogInfo As ICatalogInfo)

        Dim iProductGroup As IncidentProductGroup
        Dim iFieldOrdinalProductGroupCode As Integer
        Dim iFieldOrdinalProductGroupDescription As Integer
        Dim iRecordsetIncidentProductGroups As System.Data.IDataReader

        On Error GoTo L0

        ' Clearing and resetting the counters first makes a second call replace the cache rather
        ' than add to it. A Nothing data manager leaves the collection empty.
        Me.Clear()
        CachePerformanceCounterManager.Instance.ResetCache(pcsIncidentProductGroupCollection)
        If irDataManager Is Nothing Then Return

        iRecordsetIncidentProductGroups = irDataManager.GetIncidentProductGroups()

        ' Using disposes the reader when the block is left, including when the data manager
        ' returned Nothing.
        Using iRecordsetIncidentProductGroups
            If iRecordsetIncidentProductGroups IsNot Nothing Then
                iFieldOrdinalProductGroupCode = DataReaderFunctions.GetOrdinalFromDataReader(iRecordsetIncidentProductGroups, "prod_group")
                iFieldOrdinalProductGroupDescription = DataReaderFunctions.GetOrdinalFromDataReader(iRecordsetIncidentProductGroups, "description")

                Do While iRecordsetIncidentProductGroups.Read

                    iProductGroup = New IncidentProductGroup
                    iProductGroup.ProductGroupCode = DataReaderFunctions.GetStringFromDataReader(iRecordsetIncidentProductGroups, iFieldOrdinalProductGroupCode)
                    iProductGroup.ProductGroupDescription = DataReaderFunctions.GetStringFromDataReader(iRecordsetIncidentProductGroups, iFieldOrdinalProductGroupDescription)
                    ' Two rows with the same code make Add fail, and that error goes to the
                    ' handler.
                    MyBase.Add(iProductGroup)
                    CachePerformanceCounterManager.Instance.IncrementCounter(pcsIncidentProductGroupCollection, CacheAdd)
                Loop
                ' Closed explicitly once all rows are read, before Using disposes it.
                iRecordsetIncidentProductGroups.Close()
            End If
        End Using

        Exit Sub
L0:
        If QuickQuote.HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        QuickQuote.HuntERR31.HuntERR31.ErrorIn("IncidentProdGroupColl.InitializeObject(irDataManager,irCatalogInfo)", New Object() {irDataManager, irCatalogInfo})
    End Sub

    Protected Overrides Function GetKeyForItem(item As IncidentProductGroup) As String
        ' Keys use KeyedCollection's default comparer, so codes "ab" and "AB" are distinct keys.
        Return item.ProductGroupCode

    End Function

End Class
