' Declares an enumerable collection of system drivers that can be reached by integer index or by a
' mull location string through two default Item overloads, with ContainsKey to test a location
' first.
Namespace Interfaces.Attributer
    Public Interface IJSysDriverCollection
        Inherits IEnumerable(Of EltaVex.QuickQuote.Interfaces.Model.ISystemDriver)

#Region "Properties"
        ReadOnly Property Count() As Integer
        ReadOnly Property GenericHasJSysDriverRecords() As Boolean
        Default ReadOnly Property Item(index As Integer) As EltaVex.QuickQuote.Interfaces.Model.ISystemDriver
        Default ReadOnly Property Item(mullLocation As String) As EltaVex.QuickQuote.Interfaces.Model.ISystemDriver
#End Region

#Region "Functions and Subs"
        Function ContainsKey(ByVal mullLocation As String) As Boolean

        ''' <summary>
        ''' GetDefaultResponseString is the only member here that takes a line item argument.
        ''' </summary>
        Function GetDefaultResponseString(subLineItem As ILineItem) As String
        Function MullSubLinesValid() As Boolean
#End Region

    End Interface
End Namespace
