''' <summary>
''' Counts the hits, misses, adds and fetches of the catalog caches, one performance counter per
''' cache and action, while the PerformanceCounters setting turns counters on.
''' </summary>
Public Class CachePerformanceCounterManager
    Inherits PerformanceCounterManager
    Implements ICachePerformanceCounterManager

    ''' <summary>
    ''' Each member becomes part of counter names through ToString, so renaming a member renames its
    ''' counters. Adding one registers four more counters.
    ''' </summary>
    Public Enum CacheType
        addit_charge_midevio
        BomRef
        cfg_spr
        codex
        custEnt
        customer
        customerData
        discountTypes
        Entities
        GenRef
        j_askattr
        j_askattr_std
        j_attr_line
        j_attr_pick
        j_book
        j_drwg_req
        j_mullsub
        j_price_drv
        j_price_promo
        j_rules_dtl
        j_rules_hdr
        j_rules_val
        MatchReference
        PricDisc
        PriceValues
        PriceVersionCollection
        pcsIncidentProductGroupCollection
    End Enum

    ''' <summary>
    ''' Every cache gets one counter per action: 27 caches times 4 actions gives 108 counters.
    ''' </summary>
    Public Enum CacheActionType
        Add
        Fetch
        Hit
        Miss
    End Enum

    ' The names that the catalog manager's collections give the actions.
    Public Const CacheAdd As CacheActionType = CacheActionType.Add
    Public Const CacheHIT As CacheActionType = CacheActionType.Hit
    Public Const CacheMISS As CacheActionType = CacheActionType.Miss

    ''' <summary>
    ''' One shared instance is created when the type initializes; Instance hands it out through the
    ''' interface.
    ''' </summary>
    Private Shared ReadOnly m_instance As New CachePerformanceCounterManager()

    Public Shared ReadOnly Property Instance As ICachePerformanceCounterManager
        Get
            Return m_instance
        End Get
    End Property

    Public Overrides ReadOnly Property Category As String
        Get
            Return "QuickQuote Cache"
        End Get
    End Property

    ''' <summary>
    ''' For example, j_book with Hit gives "j_book Hit". AddCounters, IncrementCounter and
    ''' ResetCache all build names here, so they always agree.
    ''' </summary>
    Private Shared Function CounterName(cache As CacheType, cacheAction As CacheActionType) As String
        Return cache.ToString() & " " & cacheAction.ToString()
    End Function

    Protected Overrides Sub AddCounters(counters As CounterCreationDataCollection)
        For Each cache As CacheType In [Enum].GetValues(GetType(CacheType))
            For Each cacheAction As CacheActionType In [Enum].GetValues(GetType(CacheActionType))
                ' For example, the description reads "Hit count of the j_book cache".
                AddCounter(counters, CounterName(cache, cacheAction), cacheAction.ToString() & " count of the " & cache.ToString() & " cache", PerformanceCounterType.NumberOfItems64)
            Next
        Next
    End Sub

    Public Overloads Sub IncrementCounter(cache As CacheType, cacheAction As CacheActionType) Implements ICachePerformanceCounterManager.IncrementCounter
        IncrementCounter(CounterName(cache, cacheAction))
    End Sub

    ''' <summary>
    ''' Clears all four action counters of the one cache given, leaving other caches untouched.
    ''' </summary>
    Public Sub ResetCache(cache As CacheType) Implements ICachePerformanceCounterManager.ResetCache
        For Each cacheAction As CacheActionType In [Enum].GetValues(GetType(CacheActionType))
            ResetCounter(CounterName(cache, cacheAction))
        Next
    End Sub
End Class
