' Declares a counted, enumerable list of attribute values that is changed through SetValue and
' UnSetValue and searched by operator type with Find.
Namespace Interfaces.Attributer

    Public Interface IAttributeValueList
        Inherits IEnumerable(Of IAttributeValue)

#Region "Properties"
        ReadOnly Property Count() As Integer
#End Region

#Region "Methods"

        ''' <summary>
        ''' Find takes only an operator type, so this contract offers no lookup by value string.
        ''' </summary>
        Function Find(operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes) As IAttributeValue

        ''' <summary>
        ''' Unlike IAttribute.SetValue, all three of these overloads return the resulting
        ''' IAttributeValue, and every one of them requires both the set-by and the precedence
        ''' arguments.
        ''' </summary>
        Function SetValue(value As Double, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, ByVal valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, ByVal precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes, sourceDescription As String) As Interfaces.Attributer.IAttributeValue
        Function SetValue(value As Integer, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, ByVal valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, ByVal precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes, sourceDescription As String) As Interfaces.Attributer.IAttributeValue
        Function SetValue(value As String, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, ByVal valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, ByVal precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes, sourceDescription As String) As Interfaces.Attributer.IAttributeValue

        ''' <summary>
        ''' UnSetValue has only a String form and returns nothing.
        ''' </summary>
        Overloads Sub UnSetValue(value As String, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, ByVal valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, ByVal precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes, sourceDescription As String)
#End Region

    End Interface

End Namespace
