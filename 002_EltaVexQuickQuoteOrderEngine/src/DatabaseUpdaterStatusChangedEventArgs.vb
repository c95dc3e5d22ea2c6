' Carries a status message and a completion flag for a database updater's status-change event.
' Both are fixed at construction and exposed read-only through
' IDatabaseUpdaterStatusChangedEventArgs.
Option Compare Binary
Option Explicit On
Option Strict On
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Friend Class DatabaseUpdaterStatusChangedEventArgs
    Inherits EventArgs
    Implements IDatabaseUpdaterStatusChangedEventArgs

    Private m_statusMessage As String = String.Empty
    Private m_updateCompleted As Boolean = False

    ''' <summary>
    ''' This form leaves the completion flag False, so its events always report the update as not
    ''' completed successfully.
    ''' </summary>
    Public Sub New(ByVal statusMessage As String)
        m_statusMessage = statusMessage
    End Sub

    Public Sub New(ByVal statusMessage As String, ByVal updateCompleted As Boolean)
        m_statusMessage = statusMessage
        m_updateCompleted = updateCompleted
    End Sub

    Public ReadOnly Property StatusMessage() As String Implements IDatabaseUpdaterStatusChangedEventArgs.StatusMessage
        Get
            Return m_statusMessage
        End Get
    End Property

    Public ReadOnly Property UpdateCompletedSuccessfully() As Boolean Implements IDatabaseUpdaterStatusChangedEventArgs.UpdateCompletedSuccessfully
        Get
            Return m_updateCompleted
        End Get
    End Property

End Class
