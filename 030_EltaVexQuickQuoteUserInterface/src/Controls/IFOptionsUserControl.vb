' Declares the members an options panel implements: load its options, validate them, copy them
' into memory, and try a disk save through ISettings that passes failure text back by reference.
Imports EltaVex.QuickQuote.Interfaces


#Region " Namespace: Controls "

Namespace Controls

    Public Interface IFOptionsUserControl

        Sub LoadOptions()

        Function UpdateOptionsInMemory() As Boolean
        Function ValidatePanel() As Boolean
        Function TrySaveToDisk(ByVal midevioSettings As ISettings, ByRef errorDescription As String) As Boolean


    End Interface

End Namespace

#End Region ' Namespace: Controls 
