' Keeps the quote form's construction type in step with its combo box, runs the first-show setup
' dialogs, opens a help link and defines small wrappers for list items. The combo handler writes
' the selected value into m_quote and colors the label by whether a type is chosen. The Shown
' handler may set the same property through a prompt and then sync the combo from the quote. The
' wrapper classes hold a domain object and supply its display text through ToString, which is what
' list controls show.
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Presenters
Imports EltaVex.QuickQuote.Interfaces.Services
Imports EltaVex.QuickQuote.UIManager

Partial Friend Class FQuote_NU
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

    ''' <summary>
    ''' Signature for handlers that receive status updates as a StatusUpdateEventArgs.
    ''' </summary>
    Public Delegate Sub StatusUpdateEventHandler(ByVal sender As Object, ByVal e As StatusUpdateEventArgs)

#Region "events"
    Private Sub uxConstructionTypeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxConstructionTypeComboBox.SelectedIndexChanged
        ' Any runtime error jumps to error_handler, and the Exit Sub below keeps the normal path
        ' from falling into it.
        On Error GoTo error_handler

        ' A cleared selection stores 0 as "no construction type" and turns the construction type
        ' label red. This branch returns without setting Dirty.
        If uxConstructionTypeComboBox.SelectedItem Is Nothing Then
            m_quote.ConstructionType = 0
            uxConstructionTypeLabel.ForeColor = Color.Red
            ToolTip1.SetToolTip(uxConstructionTypeComboBox, String.Empty)
            Return
        End If

        ' The cast assumes each combo item is a ConstructionTypeComboBoxItem; any other item type
        ' raises an error that goes to error_handler. Only this path marks the quote changed.
        m_quote.ConstructionType = CType(uxConstructionTypeComboBox.SelectedItem, ConstructionTypeComboBoxItem).Value
        m_quote.Dirty = True
        uxConstructionTypeLabel.ForeColor = SystemColors.ControlText
        ToolTip1.SetToolTip(uxConstructionTypeComboBox, uxConstructionTypeComboBox.SelectedItem.ToString())

        Exit Sub
error_handler:
        ' When ErrMustStop returns True, Resume re-runs the statement that failed. Otherwise the
        ' error is logged with the handler name and arguments and passed to HandleError.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxConstructionTypeComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Steps run in a fixed order. The supplier dialog runs only for a new quote with the setting
    ''' on. Then the status bar and catalog menus are built. The construction type prompt comes last
    ''' and runs only while the quote has no type (0).
    ''' </summary>
    Private Sub FQuote_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If m_isNewQuote AndAlso m_settings.QuoteVerifySuppliersOnOpen Then
            Using dlg = New FQuoteSetup
                dlg.InitializeObject(m_quote)
                dlg.ShowDialog(Me)
            End Using
        End If

        RefreshStatusBar()
        CreateCatalogMenus()

        If m_quote.ConstructionType = 0 AndAlso m_settings.PromptForConstructionTypeOnCreate Then
            Using dlg = New FQuoteSetupConstructionType_NU
                dlg.ShowDialog(Me)
                ' The dialog's value is taken however the dialog was closed, so a returned 0
                ' leaves the quote without a type.
                m_quote.ConstructionType = dlg.ConstructionType
                ' The combo is synced from the quote only when it has no selection (-1), so an
                ' existing choice is not overwritten.
                If uxConstructionTypeComboBox.SelectedIndex = -1 Then
                    SelectConstructionTypeFromQuote()
                End If
            End Using
        End If
    End Sub
#End Region

    Private Sub EgressCalculatorMenuItem_Click(sender As Object, e As EventArgs) Handles uxHelpEgressCalculatorMenuItem.Click
        ' Opens the URL from the localized resource with the system's default handler.
        Process.Start(My.Resources.I18nFQuote.EgressCalculatorUrl)
    End Sub

    ''' <summary>
    ''' Pairs a price version with its display text and an index. ToString returns the description,
    ''' so that text is what a list shows.
    ''' </summary>
    Private NotInheritable Class MyPriceVersionData
        Private m_priceVersion As IPriceVersion
        Private m_description As String
        Private m_index As Integer

        Public Sub New(ByVal priceVersion As IPriceVersion, ByVal description As String, ByVal index As Integer)
            m_priceVersion = priceVersion
            m_description = description
            m_index = index
        End Sub

        Public ReadOnly Property Description() As String
            Get
                Return m_description
            End Get
        End Property

        Public ReadOnly Property Index() As Integer
            Get
                Return m_index
            End Get
        End Property

        Public ReadOnly Property PriceVersion() As IPriceVersion
            Get
                Return m_priceVersion
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_description
        End Function
    End Class

    ''' <summary>
    ''' Wraps a customer for a list control, shown by its Name.
    ''' </summary>
    Private NotInheritable Class MyCustomerData
        Private m_customer As ICustomer

        Public Sub New(ByVal customer As ICustomer)
            m_customer = customer
        End Sub

        Public ReadOnly Property Customer() As ICustomer
            Get
                Return m_customer
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_customer.Name
        End Function
    End Class

    ''' <summary>
    ''' Wraps a salesman together with an index, shown by the salesman's Name.
    ''' </summary>
    Private NotInheritable Class MySalesmanData
        Private m_salesman As ISalesman
        Private m_index As Integer

        Public Sub New(ByVal salesman As ISalesman, ByVal index As Integer)
            m_salesman = salesman
            m_index = index
        End Sub

        Public ReadOnly Property Salesman() As ISalesman
            Get
                Return m_salesman
            End Get
        End Property

        Public ReadOnly Property Index() As Integer
            Get
                Return m_index
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_salesman.Name
        End Function
    End Class

    Private NotInheritable Class MyTemplateData
        Private m_template As IDetail

        Public Sub New(ByVal template As IDetail)
            m_template = template
        End Sub

        Public ReadOnly Property Template() As IDetail
            Get
                Return m_template
            End Get
        End Property

        Public Overrides Function ToString() As String
            ' A Nothing template is allowed and shows as "(None)", which gives a list an entry for
            ' no template. Otherwise the template's Symbol is shown.
            If m_template Is Nothing Then
                Return "(None)"
            End If
            Return m_template.Symbol
        End Function
    End Class

    ''' <summary>
    ''' Each member has an explicit value of 0, 1 or 2, so code that relies on these numbers is
    ''' unaffected if the members are reordered.
    ''' </summary>
    Private Enum SendMenuItems As Integer
        SendPDF = 0
        SendETX = 1
        SendPDFETX = 2
    End Enum
End Class
