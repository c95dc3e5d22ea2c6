''' <summary>
''' Event args for monitoring and reporting the progress of an update download
''' </summary>
Public NotInheritable Class UpdateDownloadProgressChangedEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' The value is stored as given, without a range check.
    ''' </summary>
    Public Sub New(ByVal progress As Single)
        mProgress = progress
    End Sub

    Public ReadOnly Property Progress() As Single
        Get
            Return mProgress
        End Get
    End Property
    Private mProgress As Single

End Class

''' <summary>
''' Event args for handling errors in updates
''' </summary>
Public NotInheritable Class UpdateDownloadErrorOccurredEventArgs
    Inherits EventArgs
    ''' <summary>
    ''' The description is stored as given and may be Nothing.
    ''' </summary>
    Public Sub New(ByVal errorDescription As String)
        mErrorDescription = errorDescription
    End Sub

    Public ReadOnly Property ErrorDescription() As String
        Get
            Return mErrorDescription
        End Get
    End Property
    Private mErrorDescription As String
End Class

''' <summary>
''' Event args for notifying a total number of steps prior to 
''' an event with a progress notiications
''' </summary>
Public NotInheritable Class UpdateInstallationInitializingEventArgs
    Inherits EventArgs
    ''' <summary>
    ''' The total is stored as given, without validation.
    ''' </summary>
    Public Sub New(ByVal totalSteps As Integer)
        mTotalSteps = totalSteps
    End Sub

    Public ReadOnly Property TotalSteps() As Integer
        Get
            Return mTotalSteps
        End Get
    End Property
    Private mTotalSteps As Integer
End Class

''' <summary>
''' Event args for reporting progress during an update installation
''' </summary>
Public NotInheritable Class UpdateInstallationProgressChangedEventArgs
    Inherits EventArgs
    ''' <summary>
    ''' Step and description are stored as given, without validation.
    ''' </summary>
    Public Sub New(ByVal currentStep As Integer, ByVal description As String)
        mCurrentStep = currentStep
        mDescription = description
    End Sub

    Public ReadOnly Property CurrentStep() As Integer
        Get
            Return mCurrentStep
        End Get
    End Property
    Private mCurrentStep As Integer

    Public ReadOnly Property Description() As String
        Get
            Return mDescription
        End Get
    End Property
    Private mDescription As String
End Class

''' <summary>
''' Event args for reporting the completion of an updae
''' </summary>
Public NotInheritable Class UpdateInstallationCompleteEventArgs
    Inherits EventArgs
    ''' <summary>
    ''' Success is fixed at construction.
    ''' </summary>
    Public Sub New(ByVal success As Boolean)
        mSuccess = success
    End Sub

    Public ReadOnly Property Success() As Boolean
        Get
            Return mSuccess
        End Get
    End Property
    Private mSuccess As Boolean
End Class
