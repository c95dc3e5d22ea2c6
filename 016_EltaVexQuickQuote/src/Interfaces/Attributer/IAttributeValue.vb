' Declares one attribute value: the string value plus the operator, precedence and source
' description recorded with it.
Namespace Interfaces.Attributer

    Public Interface IAttributeValue

        ReadOnly Property OperatorType() As EltaVex.QuickQuote.Attributer.OperatorTypes
        ReadOnly Property PrecedenceType() As EltaVex.QuickQuote.Attributer.PrecedenceTypes
        ReadOnly Property SourceDescription() As String
        ReadOnly Property Value() As String

    End Interface

End Namespace
