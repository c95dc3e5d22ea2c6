' Holds every match reference loaded from the data manager in one keyed collection, so a match is
' found with a single key lookup. InitializeObject empties the collection, resets the cache
' counters, copies the reader into a DataTable and adds one MatchReference per row, skipping rows
' whose key is already present. Each MatchReference builds an upper-case key from five of its
' fields, and lookups by key upper-case the caller's text to match it. Item lookups record cache
' hits and misses with CachePerformanceCounterManager.
Imports System.Collections.ObjectModel
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

Friend Class MatchReferenceCollection
    Inherits KeyedCollection(Of String, MatchReference)
    Implements IMatchReferenceCollection

    ' ** All match references are put into one object.  This chews up more memory than individual collections would,
    ' ** but saves performance for determining matching elements.
    Private Const MATCHREF_CACHE_TYPE As CachePerformanceCounterManager.CacheType = CachePerformanceCounterManager.CacheType.MatchReference

    Private ReadOnly Property IMatchReferenceCollection_Count As Integer Implements IMatchReferenceCollection.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    ''' <summary>
    ''' Each index lookup is counted as a hit before the item is fetched; an out-of-range index
    ''' raises an error from the base collection and goes to the error handler.
    ''' </summary>
    Private Shadows ReadOnly Property Item(index As Integer) As IMatchReference Implements IMatchReferenceCollection.Item
        Get
            On Error GoTo ProcError

            CachePerformanceCounterManager.Instance.IncrementCounter(MATCHREF_CACHE_TYPE, CachePerformanceCounterManager.CacheActionType.Hit)
            Return MyBase.Item(index)

ProcError:
            If ErrMustStop() Then Resume
            ErrorIn("MatchRefCollection.IMatchReferenceCollection_Item(index)", index)
            Exit Property
        End Get
    End Property

    Private Shadows ReadOnly Property Item(key As String) As IMatchReference Implements IMatchReferenceCollection.Item
        Get
            On Error GoTo ProcError

            ' Keys are stored upper case and the base collection compares them with the default
            ' string comparer, so the key is upper-cased first; "abc" and "ABC" find the same
            ' item.
            key = UCase(key)
            If Me.Contains(key) Then
                CachePerformanceCounterManager.Instance.IncrementCounter(MATCHREF_CACHE_TYPE, CachePerformanceCounterManager.CacheActionType.Hit)
                Return MyBase.Item(key)
            End If

            ' Reaching here means no item has the key: a miss is counted and Nothing is returned
            ' instead of raising an error.
            CachePerformanceCounterManager.Instance.IncrementCounter(MATCHREF_CACHE_TYPE, CachePerformanceCounterManager.CacheActionType.Miss)
            Return Nothing

ProcError:
            If ErrMustStop() Then Resume
            ErrorIn("MatchRefCollection.IMatchReferenceCollection_Item(key)", key)
            Exit Property
        End Get
    End Property

    ''' <summary>
    ''' Upper-cases the key as Item(key) does, so a mixed-case key is found here whenever
    ''' Item(key) would find it.
    ''' </summary>
    Private Function ContainsKey(key As String) As Boolean Implements IMatchReferenceCollection.ContainsKey
        Return MyBase.Contains(UCase(key))
    End Function

    Private Function IEnumerable_GetEnumerator() As IEnumerator(Of IMatchReference) Implements IEnumerable(Of IMatchReference).GetEnumerator
        ' Yields the stored MatchReference objects in the order they were added, typed as
        ' IMatchReference.
        Return MyBase.GetEnumerator
    End Function

    Public Sub InitializeObject(irDataManager As IDataManager)
        On Error GoTo ProcError

        ' Clearing first makes the method a full reload, so calling it again replaces the contents
        ' rather than adding to them.
        MyBase.Clear()
        CachePerformanceCounterManager.Instance.ResetCache(MATCHREF_CACHE_TYPE)

        Using rsData = irDataManager.GetMatchReferenceCollectionData()
            If Not rsData Is Nothing Then
                ' Loading into a DataTable lets the column ordinals come from the table and the
                ' whole reader be consumed in one pass.
                Using dt As New DataTable
                    dt.Load(rsData)

                    Dim iFldAttribName As Integer = DataTableFunctions.GetOrdinal(dt, "AttribName")
                    Dim iFldNewAttribName As Integer = DataTableFunctions.GetOrdinal(dt, "NewAttribName")
                    Dim iFldInheritFromType As Integer = DataTableFunctions.GetOrdinal(dt, "InheritFromType")
                    Dim iFldInheritToType As Integer = DataTableFunctions.GetOrdinal(dt, "InheritToType")
                    Dim iFldInheritValue As Integer = DataTableFunctions.GetOrdinal(dt, "InheritValue")
                    Dim iFldNewValue As Integer = DataTableFunctions.GetOrdinal(dt, "NewValue")

                    For Each drMatchRef As DataRow In dt.Rows
                        Dim sAttribName As String = DataRowFunctions.GetStringFromDataRow(drMatchRef, iFldAttribName)
                        Dim sNewAttribName As String
                        ' An ordinal of -1 is treated as the table having no NewAttribName column;
                        ' the attribute name is then reused, so it appears twice in the key.
                        If iFldNewAttribName = -1 Then
                            sNewAttribName = sAttribName
                        Else
                            sNewAttribName = DataRowFunctions.GetStringFromDataRow(drMatchRef, iFldNewAttribName)
                        End If
                        Dim sInheritFromType As String = DataRowFunctions.GetStringFromDataRow(drMatchRef, iFldInheritFromType)
                        Dim sInheritToType As String = DataRowFunctions.GetStringFromDataRow(drMatchRef, iFldInheritToType)
                        Dim sInheritValue As String = DataRowFunctions.GetStringFromDataRow(drMatchRef, iFldInheritValue)
                        Dim sNewValue As String = DataRowFunctions.GetStringFromDataRow(drMatchRef, iFldNewValue)

                        Dim rMatchRef As MatchReference = New MatchReference(sAttribName, sNewAttribName, sInheritFromType, sInheritToType, sInheritValue, sNewValue)

                        ' Rows with a key already present are skipped, so the first such row wins;
                        ' NewValue is not part of the key, so rows that differ only in NewValue
                        ' keep the first row's value.
                        If Not Me.Contains(rMatchRef.Key) Then
                            MyBase.Add(rMatchRef)
                            CachePerformanceCounterManager.Instance.IncrementCounter(MATCHREF_CACHE_TYPE, CachePerformanceCounterManager.CacheActionType.Add)
                        End If
                    Next
                End Using

                ' The Using block disposes the reader afterwards in every case, including when
                ' rsData is Nothing and this line is skipped.
                rsData.Close()
            End If
        End Using

        Exit Sub

ProcError:
        If ErrMustStop() Then Resume
        ErrorIn("MatchRefCollection.InitializeObject(irDataManager)", irDataManager)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Ties the collection's key to MatchReference.Key, which is already upper case.
    ''' </summary>
    Protected Overrides Function GetKeyForItem(item As MatchReference) As String
        Return item.Key
    End Function

End Class

''' <summary>
''' Immutable row of match reference data: every value is set in the constructor and only read
''' afterwards.
''' </summary>
Friend Class MatchReference
    Implements IMatchReference

    Private msAttribName As String
    Private msNewAttribName As String
    Private msInheritFromType As String
    Private msInheritToType As String
    Private msInheritValue As String
    Private msNewValue As String
    ''' <summary>
    ''' Lookup key for MatchReferenceCollection, computed once in the constructor.
    ''' </summary>
    Private mKey As String

    Public ReadOnly Property AttribName As String Implements IMatchReference.AttribName
        Get
            Return msAttribName
        End Get
    End Property

    Public ReadOnly Property NewAttribName As String Implements IMatchReference.NewAttribName
        Get
            Return msNewAttribName
        End Get
    End Property

    Public ReadOnly Property InheritFromType As String Implements IMatchReference.InheritFromType
        Get
            Return msInheritFromType
        End Get
    End Property

    Public ReadOnly Property InheritToType As String Implements IMatchReference.InheritToType
        Get
            Return msInheritToType
        End Get
    End Property

    Public ReadOnly Property InheritValue As String Implements IMatchReference.InheritValue
        Get
            Return msInheritValue
        End Get
    End Property

    Public ReadOnly Property NewValue As String Implements IMatchReference.NewValue
        Get
            Return msNewValue
        End Get
    End Property

    Public ReadOnly Property Key As String
        Get
            Return mKey
        End Get
    End Property

    Public Sub New(attribName As String,
                   newAttribName As String,
                   inheritFromType As String,
                   inheritToType As String,
                   inheritValue As String,
                   newValue As String)

        Me.msAttribName = attribName
        Me.msNewAttribName = newAttribName
        Me.msInheritFromType = inheritFromType
        Me.msInheritToType = inheritToType
        Me.msInheritValue = inheritValue
        Me.msNewValue = newValue
        ' Example: from type "Door", to type "Frame", attribute "Color", new attribute "Color" and
        ' value "white" give the key "DOORFRAMECOLORCOLORWHITE"; NewValue is left out.
        Me.mKey = (msInheritFromType & msInheritToType & msAttribName & msNewAttribName & msInheritValue).ToUpper
    End Sub

End Class
