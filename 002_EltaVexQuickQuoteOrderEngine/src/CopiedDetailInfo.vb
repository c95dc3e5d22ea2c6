' Pairs one copied Detail with a list of child CopiedDetailInfo entries for its sub-lines, so a
' copied line and its sub-lines form a tree; modPublic's gcolCopiedDetails list holds such
' entries.
Option Compare Text
Option Strict On
Option Explicit On

Friend NotInheritable Class CopiedDetailInfo

    Private m_copiedDetail As Detail
    Public ReadOnly Property CopiedDetail As QuickQuote.OrderEngine.Detail
        Get
            Return m_copiedDetail
        End Get
    End Property

    Private m_copiedDetailSubLines As List(Of CopiedDetailInfo)
    Public ReadOnly Property CopiedDetailSubLines As List(Of CopiedDetailInfo)
        Get
            Return m_copiedDetailSubLines
        End Get
    End Property

    Public Sub New(dtl As Detail)
        m_copiedDetail = dtl
        m_copiedDetailSubLines = New List(Of CopiedDetailInfo)
    End Sub

End Class
