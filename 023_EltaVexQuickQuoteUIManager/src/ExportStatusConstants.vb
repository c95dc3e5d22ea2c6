''' <summary>
''' Gives the export status labels as shared read-only properties, each reading its text from the
''' I18nExportStatusConstants resources when it is called, so the wording follows the current UI
''' culture. The labels cover queueing, progress, the final outcome, email and transfer results, and
''' retrying. The protected constructor and NotInheritable mean the class is used only through its
''' name and never as an instance. Because the values are localized text, a status stored under one
''' culture will not equal the same property read under another, so comparisons should be made in
''' the same culture.
''' </summary>
Public NotInheritable Class ExportStatusConstants

    Protected Sub New()
    End Sub

    Public Shared ReadOnly Property Waiting() As String
        Get
            Return My.Resources.I18nExportStatusConstants.Waiting
        End Get
    End Property

    Public Shared ReadOnly Property ExportFailed() As String
        Get
            Return My.Resources.I18nExportStatusConstants.ExportFailed
        End Get
    End Property

    Public Shared ReadOnly Property Processing() As String
        Get
            Return My.Resources.I18nExportStatusConstants.Processing
        End Get
    End Property

    Public Shared ReadOnly Property ReadyToExport() As String
        Get
            Return My.Resources.I18nExportStatusConstants.ReadyToExport
        End Get
    End Property

    Public Shared ReadOnly Property WritingToFile() As String
        Get
            Return My.Resources.I18nExportStatusConstants.WritingToFile
        End Get
    End Property

    Public Shared ReadOnly Property Exported() As String
        Get
            Return My.Resources.I18nExportStatusConstants.Exported
        End Get
    End Property

    Public Shared ReadOnly Property ExportCancelled() As String
        Get
            Return My.Resources.I18nExportStatusConstants.ExportCancelled
        End Get
    End Property

    Public Shared ReadOnly Property Emailed() As String
        Get
            Return My.Resources.I18nExportStatusConstants.Emailed
        End Get
    End Property

    Public Shared ReadOnly Property NotEmailed() As String
        Get
            Return My.Resources.I18nExportStatusConstants.NotEmailed
        End Get
    End Property

    Public Shared ReadOnly Property Transferred() As String
        Get
            Return My.Resources.I18nExportStatusConstants.Transferred
        End Get
    End Property

    Public Shared ReadOnly Property NotTransferred() As String
        Get
            Return My.Resources.I18nExportStatusConstants.NotTransferred
        End Get
    End Property

    Public Shared ReadOnly Property UnableToExport() As String
        Get
            Return My.Resources.I18nExportStatusConstants.UnableToExport
        End Get
    End Property

    Public Shared ReadOnly Property Retrying() As String
        Get
            Return My.Resources.I18nExportStatusConstants.Retrying
        End Get
    End Property

End Class
