''' <summary>
''' Turns the program's command-line arguments into exactly one of five flags, fixed once in the
''' constructor and exposed through read-only properties. Only the first argument is examined, so
''' any later arguments are ignored. The caller reads the properties to pick a single action: check,
''' install, clean, show the status form, or report invalid parameters.
''' </summary>
Public Class CommandLineParser

    Private ReadOnly m_checkForUpdates As Boolean
    Private ReadOnly m_installUpdates As Boolean
    Private ReadOnly m_cleanUpdates As Boolean
    Private ReadOnly m_invalidParameters As Boolean
    Private ReadOnly m_showStatusForm As Boolean

    Public Sub New(ByVal args As ObjectModel.ReadOnlyCollection(Of String))

        ' Nothing and an empty collection both fall back to the status form, so running with no
        ' arguments is never treated as invalid.
        If args Is Nothing OrElse args.Count = 0 Then
            ' Default when no parameters are passed...
            m_showStatusForm = True
        Else
            ' Matching is ordinal and ignores case, so "/CHECK extra" still counts as a check.
            If String.Equals(args(0), "/check", StringComparison.OrdinalIgnoreCase) Then
                m_checkForUpdates = True
            Else
                If String.Equals(args(0), "/install", StringComparison.OrdinalIgnoreCase) Then
                    m_installUpdates = True
                Else
                    If String.Equals(args(0), "/clean", StringComparison.OrdinalIgnoreCase) Then
                        m_cleanUpdates = True
                    Else
                        ' Any other first argument, such as "check" without the slash, sets only
                        ' this flag.
                        m_invalidParameters = True
                    End If
                End If
            End If
        End If
    End Sub

    Public ReadOnly Property CheckForUpdates() As Boolean
        Get
            Return m_checkForUpdates
        End Get
    End Property

    Public ReadOnly Property InstallUpdates() As Boolean
        Get
            Return m_installUpdates
        End Get
    End Property

    Public ReadOnly Property InvalidParametersFound() As Boolean
        Get
            Return m_invalidParameters
        End Get
    End Property

    Public ReadOnly Property ShowStatusForm() As Boolean
        Get
            Return m_showStatusForm
        End Get
    End Property

    Public ReadOnly Property CleanUpdates As Boolean
        Get
            Return m_cleanUpdates
        End Get
    End Property

End Class
