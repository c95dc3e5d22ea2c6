''' <summary>
''' The user interface's error report: the forms call ErrorFunctions.HandleError by this bare
''' name, which would otherwise reach the core's module of the same name first.
''' </summary>
Friend Module ErrorFunctions

    Public Sub HandleError(Optional ByVal AllowContinue As Boolean = True, Optional ByVal Description As String = Nothing)
        UIManager.ErrorFunctions.HandleError(AllowContinue, Description)
    End Sub

End Module
