''' <summary>
''' Exposes the shared default MyQuickQuoteContainer as QQContainer, which can be used unqualified.
''' </summary>
<Global.Microsoft.VisualBasic.HideModuleName()> _
Public Module MyQuickQuoteContainerProperty

    Public ReadOnly Property QQContainer() As MyQuickQuoteContainer
        Get
            Return MyQuickQuoteContainer.Default
        End Get
    End Property

End Module
