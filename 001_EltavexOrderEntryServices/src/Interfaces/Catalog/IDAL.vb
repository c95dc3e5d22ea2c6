' Declares GetData, which returns a List(Of T) for an expression whose predicate takes an Integer,
' not a T.
Imports System.Linq.Expressions

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Catalog

    Public Interface IDAL(Of T)

#Region " Methods "

        Function GetData(query As Expression(Of Func(Of Integer, Boolean))) As List(Of T)

#End Region

    End Interface

End Namespace
