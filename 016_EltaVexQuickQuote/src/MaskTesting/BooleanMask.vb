Namespace MaskTesting
    'NOTES:
    '   -The existing strategy for masking tests SHALL be honored, which is to test simple rules and return true when the first rule matches.
    '   -The behavior of the Mask Processor SHALL allow for future mask types to be added.
    '   -The Mask SHALL be a string whose meaning is determined by the Mask Type.
    '   -E and F Mask Types SHALL contain a series of tokens which are combined using logical operations to determine whether the mask matches the specified line item.
    '   -M and N Mask Types SHALL contain the old syntax use of % and * for matching character values.
    '   -In general, the Mask Processor module SHALL not throw exceptions.  Minor illegal masks SHALL not prevent other well-formed masks from working.

    Friend Class BooleanMask
        Inherits MaskBase

        Private Shared m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
        Private m_tokens As List(Of BooleanMaskTokenBase)

        ''' <summary>
        ''' Token objects come from the processor's token cache and may be shared by several masks.
        ''' They must therefore keep no state between evaluations.
        ''' </summary>
        Public Sub New(ByVal type As String, ByVal mask As String, ByVal tokens As List(Of BooleanMaskTokenBase))
            MyBase.New(type, mask, MaskTypes.Boolean)
            m_tokens = tokens
        End Sub

        ''' <summary>
        ''' Tokens are combined with AND, and the first token that fails stops the loop. A mask with
        ''' an empty token list matches, because the result starts as True.
        ''' </summary>
        Friend Overrides Function Matches(ByVal lineitem As MaskProcessorBaseStrategy) As Boolean
            Dim result As Boolean = True

            For Each t As BooleanMaskTokenBase In m_tokens
                If Not t.Matches(lineitem) Then
                    result = False
                    Exit For
                End If
            Next t

            Return result
        End Function

    End Class
End Namespace
