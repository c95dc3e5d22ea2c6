''' <summary>
''' Shared string markers. ErrorResponse values are matched as substrings of exception messages to
''' pick error text, and CurrentCustomerNumber holds two special customer-number values.
''' </summary>
Public NotInheritable Class ErrorResponse
    Public Shared NotFound As String = "404"
    Public Shared BadRequest As String = "400"
    Public Shared RemoteNameCouldNotBeResolved As String = "remote name could not be resolved"
    Public Shared InternalServerError As String = "Internal"
End Class
Public NotInheritable Class CurrentCustomerNumber
    Public Shared Generated As String = "GEN"
    Public Shared SALES As String = "SALES"
End Class
