''' <summary>
''' Doesn't actually do anything.
''' </summary>
Public Class CachePerformanceCounterManagerStub
    Implements ICachePerformanceCounterManager

    ''' <summary>
    ''' Any cache and action value is accepted and dropped, and no count is kept anywhere.
    ''' </summary>
    Public Sub IncrementCounter(ByVal cache As CachePerformanceCounterManager.CacheType, ByVal cacheAction As CachePerformanceCounterManager.CacheActionType) Implements ICachePerformanceCounterManager.IncrementCounter

    End Sub

    ''' <summary>
    ''' Resetting likewise has no effect, since there is no state to clear.
    ''' </summary>
    Public Sub ResetCache(ByVal cache As CachePerformanceCounterManager.CacheType) Implements ICachePerformanceCounterManager.ResetCache

    End Sub
End Class
