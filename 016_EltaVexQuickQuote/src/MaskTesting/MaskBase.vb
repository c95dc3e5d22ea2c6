' Serves as the base for every parsed mask. It keeps the type letter and mask text exactly as
' given, which the processor hands back as the matched type and mask, and it keeps the MaskTypes
' category that the processor switches on. Each subclass decides how to match in Matches, working
' against a strategy.
Namespace MaskTesting

    Public MustInherit Class MaskBase

        Private m_originalType As String = String.Empty
        Private m_originalMask As String = String.Empty
        Private m_type As MaskTypes = MaskTypes.Unknown

        Friend MustOverride Function Matches(ByVal lineitem As MaskProcessorBaseStrategy) As Boolean

        Protected Sub New(ByVal typeText As String, ByVal mask As String, ByVal type As MaskTypes)
            m_originalType = typeText
            m_originalMask = mask
            m_type = type
        End Sub

        Public ReadOnly Property OriginalMask() As String
            Get
                Return m_originalMask
            End Get
        End Property

        Public ReadOnly Property OriginalType() As String
            Get
                Return m_originalType
            End Get
        End Property

        Public ReadOnly Property Type() As MaskTypes
            Get
                Return m_type
            End Get
        End Property

    End Class
End Namespace
