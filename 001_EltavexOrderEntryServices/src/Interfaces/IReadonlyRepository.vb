Imports System.Linq.Expressions

Namespace Global.Eltavex.OrderEntry.Services.Interfaces

    ''' <summary>
    ''' This represents the repository pattern, specifically a repository
    ''' that encapsulates the all read access to a single type of data type.
    ''' </summary>
    ''' <summary>
    ''' What every repository has, whatever type it holds.
    ''' </summary>
    Public Interface IReadonlyRepository
    End Interface

    Public Interface IReadonlyRepository(Of T)
        Inherits IReadonlyRepository

#Region " Methods "

        ''' <summary>
        ''' As in IDAL.GetData, the filter is over Integer, not T, so it cannot test fields of T.
        ''' </summary>
        Function GetData(query As Expression(Of Func(Of Integer, Boolean))) As List(Of T)
        Function ClearCache() As Boolean
#End Region

    End Interface

End Namespace
