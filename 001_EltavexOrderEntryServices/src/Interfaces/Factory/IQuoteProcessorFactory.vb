Namespace Interfaces.Factory
    ''' <summary>
    ''' Returns the string-based consumer.
    ''' </summary>
    Public Interface IQuoteProcessorFactory
        Function CreateInstance() As IQuoteProcessorConsumer
    End Interface
End Namespace
