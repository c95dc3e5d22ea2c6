' Defines the export screen a presenter drives. It fills and updates a quote grid, turns each
' export method's option and controls on or off, and shows folder and validation messages. It also
' asks the user to pick paths, confirm overwrites, or send failed web transfers by email. The
' user's answers come back as Booleans or through ByRef paths.
Namespace Interfaces.Views
    Public Interface IExportScreenView

        Sub ShowMessageToUser(ByVal message As String, ByVal type As MessageTypes)
        Sub ClearQuoteData()
        ''' <summary>
        ''' Quote values arrive already formatted as Strings, with a colour for the row.
        ''' UpdateQuoteData takes the same arguments, so quoteId identifies the row to refresh.
        ''' </summary>
        Sub AddQuoteData(quoteId As Integer, quoteNumber As String, project As String, reference As String, estimatedDate As String, netTotal As String, status As String, foreColor As System.Drawing.Color)
        Sub UpdateQuoteData(quoteId As Integer, quoteNumber As String, project As String, reference As String, estimatedDate As String, netTotal As String, status As String, foreColor As System.Drawing.Color)
        ''' <summary>
        ''' The Boolean reports whether a folder was chosen. Read exportFolder only after a True
        ''' result.
        ''' </summary>
        Function TryGetExportFolderFromUser(ByVal defaultFolderPath As String, ByRef exportFolder As String) As Boolean
        Function CanOverwriteFile(ByVal fileName As String) As Boolean
        Sub ShowQuoteErrorReport(errors As IQuoteListErrors)
        ''' <summary>
        ''' Preview and print take a two-dimensional String array of quote data.
        ''' </summary>
        Sub PreviewExportResults(quoteData As String(,))
        Sub PrintExportResults(quoteData As String(,))
        Sub SelectExportMethod(exportMethod As ExportMethods)
        Sub EnableView()
        Sub DisableView()
        Sub EnablePrint()
        Sub EnablePreview()
        Sub EnableExport()
        Sub EnableExportAs()
        Sub DisablePrint()
        Sub DisablePreview()
        Sub DisableExport()
        Sub DisableExportAs()
        ''' <summary>
        ''' Each export method has its own Enable, Disable, Hide and Show calls, and some add a
        ''' separate Controls pair. Toggling a method and toggling its controls are independent
        ''' calls.
        ''' </summary>
        Sub EnableQqeFileExportMethod()

        Sub DisableQqeFileExportMethod()
        Sub HideQqeFileExportMethod()
        Sub ShowQqeFileExportMethod()

        Sub EnableQqeFileExportMethodControls()
        Sub DisableQqeFileExportMethodControls()
        Sub ShowQqeFileExportFolder(exportFolderPath As String)
        Sub ShowQqeFileExportFolderValidationMessage(message As String)

        ''' <summary>
        ''' Works like TryGetExportFolderFromUser but also takes a default file name. Read filePath
        ''' only after a True result.
        ''' </summary>
        Function TryGetQqeFilePathFromUser(ByVal defaultFolderPath As String, ByVal defaultFileName As String, ByRef filePath As String) As Boolean

        Sub EnableMeasurementDeviceFileExportMethod()
        Sub DisableMeasurementDeviceFileExportMethod()
        Sub HideMeasurementDeviceFileExportMethod()
        Sub ShowMeasurementDeviceFileExportMethod()

        Sub EnableMeasurementDeviceFileExportMethodControls()
        Sub EnableCustomExportControls()
        Sub DisableCustomExportControls()
        Sub DisableMeasurementDeviceFileExportMethodControls()
        Sub ShowMeasurementDeviceFileExportFolder(exportFolderPath As String)
        Sub ShowMeasurementDeviceFileExportFolderValidationMessage(message As String)

        Sub EnableEmailExportMethod()
        Sub DisableEmailExportMethod()
        Sub HideEmailExportMethod()
        Sub ShowEmailExportMethod()

        Sub ShowEmailToUser(ByVal destinations As String, ByVal subject As String, ByVal attachments As List(Of String))

        Sub EnableEltaVexOrderWebServiceExportMethod()
        Sub DisableEltaVexOrderWebServiceExportMethod()
        Sub HideEltaVexOrderWebServiceExportMethod()
        Sub ShowEltaVexOrderWebServiceExportMethod()

        Sub EnableEltaVexCustomPricingWebServiceExportMethod()
        Sub DisableEltaVexCustomPricingWebServiceExportMethod()
        Sub HideEltaVexCustomPricingWebServiceExportMethod()
        Sub ShowEltaVexCustomPricingWebServiceExportMethod()
        Sub ShowEltaVexCustomPricingWebServiceValidationMessage(message As String)

        Sub EnableCustomExportProviderExportMethod()
        Sub DisableCustomExportProviderExportMethod()
        Sub HideCustomExportProviderExportMethod()

        ''' <summary>
        ''' The custom provider is shown under the name the caller passes.
        ''' </summary>
        Sub ShowCustomExportProviderExportMethod(providerName As String)

        Sub ShowCustomExportProviderValidationMessage(message As String)

        ''' <summary>
        ''' Receives the quote numbers that failed, and returns the user's answer as a Boolean.
        ''' </summary>
        Function AskUserIfWebServiceTransferFailuresShouldBeTransferredViaEmail(failedQuoteNumbers As List(Of String)) As Boolean
        Function AskUserIfExportToEltaVexIsOk() As Boolean

        Function ShowCustomMessageIfWebServiceTransferFailures(errorMessage As String) As Boolean
    End Interface

    ''' <summary>
    ''' [Error] is bracketed because Error is a reserved word in Visual Basic.
    ''' </summary>
    Public Enum MessageTypes

        NotSet = 0
        [Error] = 1
        Warning = 2
        Info = 3

        ' Further names that the other parts use.
        Success = Info
        ''' <summary>
        ''' Success and Message equal Info (3), and Errors equals [Error] (1). A value compares
        ''' equal to each of its names, and ToString of a shared value may return any of them.
        ''' </summary>
        Errors = [Error]
        Message = Info
    End Enum
End Namespace
