' Declares a collection of attributes keyed by name, which can be enumerated, read through the
' default Item property as collection("name"), tested with Contains, pruned with Remove and probed
' with TryGetValue.
Namespace Interfaces.Attributer

    Public Interface IAttributeCollection
        Inherits IEnumerable(Of IAttribute)

#Region "Properties"

        Default ReadOnly Property Item(attributeName As String) As Interfaces.Attributer.IAttribute

        ReadOnly Property Count() As Integer

#End Region

#Region "Methods"

        Function Contains(attributeName As String) As Boolean
        Function CreateNonStandardAttribute(attrName As String, attrType As EltaVex.QuickQuote.Attributer.AttributeTypeValues, allowSingleValueOnly As Boolean) As Interfaces.Attributer.IAttribute
        Sub Remove(key As String)
        ''' <summary>
        ''' TryGetValue returns a Boolean and passes the attribute back through the ByRef value
        ''' argument.
        ''' </summary>
        Function TryGetValue(key As String, ByRef value As EltaVex.QuickQuote.Interfaces.Attributer.IAttribute) As Boolean

#End Region

    End Interface

End Namespace
