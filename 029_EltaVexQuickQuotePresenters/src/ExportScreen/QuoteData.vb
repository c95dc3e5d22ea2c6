' Wraps one order-engine quote as a row for the export screen's list view, giving display strings
' for number, project, reference, net total and estimated date. The record type is set once in the
' constructor from the quote's status letter. The export status starts at Waiting and callers
' change it as the export goes on. GetStatusText and GetForeColor both read that status, and an
' optional custom text can replace its text. Setting Status clears the custom text.
Imports System.Drawing

Namespace ExportScreen
Friend Class QuoteData
    'this represents the actual quote data that is fed into the listview
    Private m_quote As Interfaces.OrderEngine.IQuote = Nothing
    Private m_status As StatusTypes = StatusTypes.Waiting
    ''' <summary>
    ''' When it is not empty, this replaces the status's resource text. Any assignment to Status
    ''' empties it.
    ''' </summary>
    Private m_customStatusText As String = String.Empty
    ''' <summary>
    ''' Nothing in this class adds to or clears this list.
    ''' </summary>
    Private m_errors As New List(Of String)
    ''' <summary>
    ''' Stays Quote when SetType finds no matching letter, and callers can still overwrite it
    ''' through Type.
    ''' </summary>
    Private m_type As Types = Types.Quote

    ''' <summary>
    ''' SetType has to run after m_quote is assigned, because it reads the quote's Status.
    ''' </summary>
    Public Sub New(ByVal quote As Interfaces.OrderEngine.IQuote)
        m_quote = quote
        SetType()
    End Sub

    Public ReadOnly Property Quote() As Interfaces.OrderEngine.IQuote
        Get
            Return m_quote
        End Get
    End Property

    ''' <summary>
    ''' Returns the same list instance, so callers add messages to it directly rather than to a
    ''' copy.
    ''' </summary>
    Public ReadOnly Property Errors() As List(Of String)
        Get
            Return m_errors
        End Get
    End Property

    Public ReadOnly Property QuoteNumber() As String
        Get
            Return m_quote.QuoteNumber
        End Get
    End Property

    Public ReadOnly Property Project() As String
        Get
            Return m_quote.Project
        End Get
    End Property

    Public ReadOnly Property Reference() As String
        Get
            Return m_quote.Reference
        End Get
    End Property

    Public ReadOnly Property NetTotal() As String
        Get
            ' The total comes back as text from the currency helper, not as a number.
            Return I18nFunctions.ConvertToCurrency(m_quote.NetTotal)
        End Get
    End Property

    Public ReadOnly Property EstimatedDate() As String
        Get
            ' This check comes first, so this shipping method gives STD even when the quote also
            ' supports a lead time.
            If m_quote.ShippingMethod = OrderEngine.EServiceOrderShippingMethod.OptStdMrchdiseLT Then Return "STD"
            ' In a custom format, "/" is replaced by the current culture's date separator, so the
            ' separator can differ between cultures.
            If m_quote.SupportsLeadTime() Then Return m_quote.GetRequestedDate.ToString("MM/dd/yyyy")
            Return "N/A"
        End Get
    End Property

    Public Property Status() As StatusTypes
        Get
            Return m_status
        End Get
        Set(ByVal value As StatusTypes)
            m_status = value
            m_customStatusText = String.Empty
        End Set
    End Property

    Public Property Type() As Types
        Get
            Return m_type
        End Get
        Set(ByVal value As Types)
            m_type = value
        End Set
    End Property

    Public Property CustomStatusText() As String
        Get
            Return m_customStatusText
        End Get
        Set(ByVal value As String)
            m_customStatusText = value
        End Set
    End Property

    ''' <summary>
    ''' Custom text always wins. For example, Status Retrying plus a custom text returns that text;
    ''' setting Status again clears it, and the Retrying resource comes back.
    ''' </summary>
    Public Function GetStatusText() As String
        If Not String.IsNullOrEmpty(m_customStatusText) Then Return m_customStatusText

        Select Case m_status
            Case StatusTypes.Emailed : Return My.Resources.I18nExportScreen.Emailed
            Case StatusTypes.ExportCancelled : Return My.Resources.I18nExportScreen.ExportCancelled
            Case StatusTypes.Exported : Return My.Resources.I18nExportScreen.Exported
            Case StatusTypes.ExportFailed : Return My.Resources.I18nExportScreen.ExportFailed
            Case StatusTypes.Incomplete : Return My.Resources.I18nExportScreen.Incomplete
            Case StatusTypes.NotEmailed : Return My.Resources.I18nExportScreen.NotEmailed
            Case StatusTypes.NotTransferred : Return My.Resources.I18nExportScreen.NotTransferred
            Case StatusTypes.Processing : Return My.Resources.I18nExportScreen.Processing
            Case StatusTypes.ReadyToExport : Return My.Resources.I18nExportScreen.ReadyToExport
            Case StatusTypes.Retrying : Return My.Resources.I18nExportScreen.Retrying
            Case StatusTypes.Transferred : Return My.Resources.I18nExportScreen.Transferred
            Case StatusTypes.UnableToExport : Return My.Resources.I18nExportScreen.UnableToExport
            Case StatusTypes.Waiting : Return My.Resources.I18nExportScreen.Waiting
            Case StatusTypes.WritingToFile : Return My.Resources.I18nExportScreen.WritingToFile
            ' These three statuses share one resource text, so the shown text alone does not tell
            ' them apart.
            Case StatusTypes.Accepted, StatusTypes.Overridden, StatusTypes.AutoAccepted : Return My.Resources.I18nExportScreen.SubmittedToEltavex
            Case StatusTypes.AwaitingResult : Return My.Resources.I18nExportScreen.AwaitingResult
            Case StatusTypes.WorkInProcess : Return My.Resources.I18nExportScreen.WorkInProgress
            Case StatusTypes.Declined : Return My.Resources.I18nExportScreen.Declined
            ' NotSet, CustomText and CannotSendToEltaVexBecauseCatalogSettingsPreventIt fall here
            ' and show no text.
            Case Else : Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Because Type has a public setter, a value outside the enum can reach this method, and it
    ''' then returns an empty string.
    ''' </summary>
    Public Function GetTypeText() As String
        Select Case m_type
            Case Types.Quote : Return My.Resources.I18nExportScreen.Quote
            Case Types.QuoteConvertedToOrder : Return My.Resources.I18nExportScreen.QuoteConvertedToOrder
            Case Types.ExportedQuote : Return My.Resources.I18nExportScreen.ExportedQuote
            Case Types.ImportedQuote : Return My.Resources.I18nExportScreen.ImportedQuote
            Case Types.Order : Return My.Resources.I18nExportScreen.Order
            Case Types.ExportedOrder : Return My.Resources.I18nExportScreen.ExportedOrder
            Case Types.ImportedOrder : Return My.Resources.I18nExportScreen.ImportedOrder
            Case Types.ServiceOrder : Return My.Resources.I18nExportScreen.ServiceOrder
            Case Types.ExportedServiceOrder : Return My.Resources.I18nExportScreen.ExportedServiceOrder
            Case Types.ImportedServiceOrder : Return My.Resources.I18nExportScreen.ImportedServiceOrder
            Case Types.ReplacementOrder : Return My.Resources.I18nExportScreen.ReplacementOrder
            Case Types.ExportedReplacementOrder : Return My.Resources.I18nExportScreen.ExportedReplacementOrder
            Case Types.ImportedReplacementOrder : Return My.Resources.I18nExportScreen.ImportedReplacementOrder
            Case Else : Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' The color depends only on m_status, never on custom text. Incomplete, AwaitingResult,
    ''' WorkInProcess, Declined, Accepted, Overridden, AutoAccepted, NotSet, CustomText and the
    ''' catalog-settings status all fall to black.
    ''' </summary>
    Public Function GetForeColor() As Color
        Select Case m_status
            Case StatusTypes.Waiting, StatusTypes.Processing, StatusTypes.ReadyToExport, StatusTypes.WritingToFile, StatusTypes.Exported,
                 StatusTypes.Emailed, StatusTypes.Transferred
                Return Color.DarkGreen
            Case StatusTypes.Retrying
                Return Color.Purple
            Case StatusTypes.ExportFailed, StatusTypes.ExportCancelled, StatusTypes.NotEmailed, StatusTypes.NotTransferred, StatusTypes.UnableToExport
                Return Color.Red
            Case Else
                Return Color.Black
        End Select
    End Function

    ''' <summary>
    ''' Maps the quote's status letter to a record type, with thirteen letters for thirteen types.
    ''' Any other value leaves m_type as it was, which right after construction is Quote.
    ''' </summary>
    Private Sub SetType()
        Select Case m_quote.Status
            Case "A" : m_type = Types.Quote
            Case "Q" : m_type = Types.QuoteConvertedToOrder
            Case "T" : m_type = Types.ExportedQuote
            Case "I" : m_type = Types.ImportedQuote
            Case "O" : m_type = Types.Order
            Case "R" : m_type = Types.ExportedOrder
            Case "D" : m_type = Types.ImportedOrder
            Case "S" : m_type = Types.ServiceOrder
            Case "W" : m_type = Types.ExportedServiceOrder
            Case "Y" : m_type = Types.ImportedServiceOrder
            Case "P" : m_type = Types.ReplacementOrder
            Case "F" : m_type = Types.ExportedReplacementOrder
            Case "J" : m_type = Types.ImportedReplacementOrder
        End Select
    End Sub
End Class
End Namespace
