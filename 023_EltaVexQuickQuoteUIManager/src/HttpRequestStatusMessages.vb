''' <summary>
''' Request status texts come from resources and follow the current UI culture on each read. They
''' are display text only. Branching on them would break when the language changes, so keep
''' decisions on the underlying condition and show these only to the user.
''' </summary>
Public NotInheritable Class HttpRequestStatusMessages

    ''' <summary>
    ''' Callers never need an instance: the class is NotInheritable, so this Protected constructor
    ''' can run only from inside the class, and every member is Shared.
    ''' </summary>
    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Each getter returns the resource lookup directly, with no backing field, so a new status
    ''' needs a matching resource entry plus a property like these.
    ''' </summary>
    Public Shared ReadOnly Property Initializing() As String
        Get
            ' The generated resource class uses its own Culture property instead of the current UI
            ' culture when that property has been set.
            Return My.Resources.I18nHttpRequestStatusMessages.Initializing
        End Get
    End Property

    Public Shared ReadOnly Property Loading() As String
        Get
            Return My.Resources.I18nHttpRequestStatusMessages.Loading
        End Get
    End Property

    Public Shared ReadOnly Property Complete() As String
        Get
            Return My.Resources.I18nHttpRequestStatusMessages.Complete
        End Get
    End Property

    Public Shared ReadOnly Property UserAborted() As String
        Get
            Return My.Resources.I18nHttpRequestStatusMessages.UserAborted
        End Get
    End Property

    ''' <summary>
    ''' Every property here has the same name as its resource key, which makes a missing entry easy
    ''' to trace.
    ''' </summary>
    Public Shared ReadOnly Property LoginNotRecognized() As String
        Get
            Return My.Resources.I18nHttpRequestStatusMessages.LoginNotRecognized
        End Get
    End Property

    Public Shared ReadOnly Property UnableToSendRequest() As String
        Get
            Return My.Resources.I18nHttpRequestStatusMessages.UnableToSendRequest
        End Get
    End Property

    Public Shared ReadOnly Property UrlNotLocated() As String
        Get
            Return My.Resources.I18nHttpRequestStatusMessages.UrlNotLocated
        End Get
    End Property

    Public Shared ReadOnly Property UrlNotReached() As String
        Get
            Return My.Resources.I18nHttpRequestStatusMessages.UrlNotReached
        End Get
    End Property

    Public Shared ReadOnly Property NoDataReturned() As String
        Get
            Return My.Resources.I18nHttpRequestStatusMessages.NoDataReturned
        End Get
    End Property

    Public Shared ReadOnly Property TimeOut() As String
        Get
            Return My.Resources.I18nHttpRequestStatusMessages.TimeOut
        End Get
    End Property

    Public Shared ReadOnly Property InvalidData() As String
        Get
            Return My.Resources.I18nHttpRequestStatusMessages.InvalidData
        End Get
    End Property

    ''' <summary>
    ''' When a localized entry is absent, the resource manager falls back to the neutral resource
    ''' text.
    ''' </summary>
    Public Shared ReadOnly Property UnexpectedError() As String
        Get
            Return My.Resources.I18nHttpRequestStatusMessages.UnexpectedError
        End Get
    End Property

End Class
