' Extends the quote form with the commercial agreement and project flow and with small wrapper
' types for list items. LoadAgreementProject checks for a commercial agreement and, depending on
' that result and on the customer email setting, shows the dealer email, agreement or project
' dialog, then copies the chosen project into m_quote and the project text boxes. It is called
' when the form is first shown and when the building type combo changes to a commercial item.
' ResetQuoteProject clears the project state on m_quote and on the screen whenever a project no
' longer applies. The nested classes hold domain objects so that list controls can display them
' through ToString.
Imports EltaVex.QuickQuote.CatalogSearch
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Presenters
Imports EltaVex.QuickQuote.Presenters.Interfaces
Imports EltaVex.QuickQuote.UI.Extensions
Imports EltaVex.QuickQuote.UIHelpers
Imports EltaVex.QuickQuote.UIManager
Imports System.ComponentModel
Imports System.Runtime.CompilerServices

Partial Friend Class FQuote
    Inherits System.Windows.Forms.Form


    'These objects will contain/control the customer/project/orders/ model

    Private Sub LoadAgreementProject()
        ' Nothing happens until InitialLoadCompleted is set, so combo changes made while the form
        ' is still loading never open these dialogs. Only ArgumentException is caught, and its
        ' message is shown to the user.
        Try
            If InitialLoadCompleted Then
                Dim AgreementCatalogLoaded As Boolean = CheckAgreement()
                ' Both selection counters go back to zero on each agreement check, which reopens
                ' the cntBuildingSelectionChanged < 1 branches in the building type handler.
                cntConstructionSelectionChanged = 0
                cntBuildingSelectionChanged = 0
                If AgreementCatalogLoaded = False OrElse m_settings.CustEmailAddress = String.Empty Then
                    ' The checking message appears when the agreement is missing or no customer
                    ' email is set. The three blocks below then choose the path: no agreement and
                    ' no email, no agreement with an email, and agreement loaded with an email.
                    CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFQuoteSetupConstructionType.AgreementChecking, MsgBoxStyle.DefaultButton2, My.Application.Info.Title)
                    Me.Cursor = Cursors.WaitCursor
                End If
                If (AgreementCatalogLoaded = False AndAlso m_settings.CustEmailAddress = String.Empty) Then
                    Me.Cursor = Cursors.WaitCursor
                    ' Without an agreement or an email, only the dealer staff email dialog is
                    ' shown. Its result is not used, and AgreementCatalogLoaded stays False.
                    Using fDealerStaffEmail As FDealerStaffEmail = New FDealerStaffEmail
                        fDealerStaffEmail.InitializeObject(m_quote.QuoteProject.BuildingType, m_quote.ConstructionType)
                        If (fDealerStaffEmail.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
                        End If
                    End Using
                    Me.Cursor = Cursors.Default
                End If
                If AgreementCatalogLoaded = False AndAlso m_settings.CustEmailAddress <> String.Empty Then
                    'Show Commercial agreement window
                    Me.Cursor = Cursors.WaitCursor
                    Using commercialAgreementWindow As FCommercialAgreement = New FCommercialAgreement
                        commercialAgreementWindow.InitializeObject()
                        ' If the agreement could not be fetched, the method returns at once with
                        ' the cursor reset, and no agreement or project dialog is shown.
                        If Not commercialAgreementWindow Is Nothing AndAlso Not commercialAgreementWindow.IsAgreementFetched Then
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If
                        If commercialAgreementWindow.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            If commercialAgreementWindow.IsAgreementApproved Then
                                ' CheckAgreement runs again after approval so that the project
                                ' block below can open in the same call.
                                AgreementCatalogLoaded = CheckAgreement()
                            End If
                        Else
                            If (Not commercialAgreementWindow.IsAgreementApproved) Then
                                'Agreement Catalog can not be loaded
                                AgreementCatalogLoaded = False
                                ' If the agreement dialog is closed without approval, the quote
                                ' falls back to Residential / Repair and both combos are re-synced
                                ' from the quote. This keeps the screen from showing a commercial
                                ' selection that has no agreement.
                                m_quote.QuoteProject.BuildingType = OrderEngine.BuildingTypes.Residential
                                m_quote.ConstructionType = OrderEngine.ConstructionTypes.Repair
                                SelectBuildingTypeFromQuote()
                                SelectConstructionTypeFromQuote()
                            End If
                        End If
                    End Using
                    Me.Cursor = Cursors.Default
                End If

                If AgreementCatalogLoaded = True AndAlso m_settings.CustEmailAddress <> String.Empty Then
                    Me.Cursor = Cursors.WaitCursor
                    Using commercialProjectWindow As FCommercialProject = New FCommercialProject
                        ' m_IsGeneratedTempCustomerRequested is set in FQuote_Shown from the
                        ' construction type prompt and is passed through to the project dialog.
                        commercialProjectWindow.InitializeObject(m_quote.QuoteProject.BuildingType, m_quote.ConstructionType, m_quote.SoldTo.EndCustomerID, m_quote.QuoteProject.ProjectGuid, m_IsGeneratedTempCustomerRequested)
                        ' The current project is cleared before the dialog opens. If the user
                        ' cancels, the quote is left with no project rather than the old one.
                        ResetQuoteProject()
                        If commercialProjectWindow.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            m_quote.Project = commercialProjectWindow.Project.ProjectTitle
                            m_quote.QuoteProject.ProjectId = commercialProjectWindow.Project.ProjectId
                            m_quote.QuoteProject.ProjectGuid = Guid.Parse(commercialProjectWindow.Project.Guid)
                            ' A SALES login takes the end customer from the chosen project. Any
                            ' other customer number stays the end customer. The comparison ignores
                            ' case, so "sales" and "SALES" both count.
                            m_quote.SoldTo.EndCustomerID = If(String.Equals(m_settings.CustNum, CurrentCustomerNumber.SALES, StringComparison.OrdinalIgnoreCase), commercialProjectWindow.Project.CustomerNumber, m_settings.CustNum)
                            m_SelectedBuildingType = m_quote.QuoteProject.BuildingType 'This is to remember the selected Building type of the project
                            m_SelectedConstructionType = m_quote.ConstructionType 'This is to remember the selected Construction type of the project
                            m_quote.QuoteProject.NumberOfFloors = commercialProjectWindow.Project.NumberOfFloors
                            Me.uxProjectIdTextBox.Text = commercialProjectWindow.Project.ProjectId
                            Me.uxProjectTextBox.Text = m_quote.Project
                            Me.Cursor = Cursors.Default
                            ' The return here skips the cursor resets below, which is why the
                            ' cursor is set to Default just above.
                            Exit Sub
                        End If
                    End Using
                    Me.Cursor = Cursors.Default
                End If
                Me.Cursor = Cursors.Default
            End If
        Catch argEx As ArgumentException
            CustomControls.TaskDialog.TaskDialog.Show(argEx.Message, MsgBoxStyle.DefaultButton2, My.Application.Info.Title)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the project identity on both the quote and the screen. ProjectGuid becomes
    ''' Guid.Empty, NumberOfFloors becomes 0, and ApprovalStatus becomes -1, so the quote has no
    ''' linked commercial project.
    ''' </summary>
    Private Sub ResetQuoteProject()
        m_quote.Project = ""
        m_quote.QuoteProject.ProjectId = ""
        m_quote.QuoteProject.ProjectGuid = Guid.Empty
        m_quote.QuoteProject.NumberOfFloors = 0
        m_quote.QuoteProject.ApprovalStatus = -1
        Me.uxProjectTextBox.Text = ""
        Me.uxProjectIdTextBox.Text = ""
    End Sub

    ''' <summary>
    ''' The handler is wired to SelectedValueChanged despite its name. It keeps m_quote in step with
    ''' the building type combo and decides whether to open the agreement flow or drop the project.
    ''' </summary>
    Private Sub uxBuildingTypeComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxBuildingTypeComboBox.SelectedValueChanged
        On Error GoTo Err_Handler

        ' Changes raised before the combo has a window handle are ignored. In that case only the
        ' header flag at the end is cleared.
        If uxBuildingTypeComboBox.IsHandleCreated Then
            m_InitialLoadCount += 1

            ' no building type selected
            If uxBuildingTypeComboBox.SelectedItem Is Nothing Then
                ' With no building type selected, the construction type is cleared and the label
                ' turns red to show that the field is still required.
                m_quote.ConstructionType = OrderEngine.ConstructionTypes.None
                uxBuildingTypeLabel.ForeColor = Color.Red
                Me.ToolTip1.SetToolTip(Me.uxConstructionTypeComboBox, String.Empty)
            Else
                ' Dirty is compared before the assignment on the next line. Reselecting the same
                ' value does not mark the quote as changed.
                If m_quote.QuoteProject.BuildingType <> CType(uxBuildingTypeComboBox.SelectedItem, BuildingTypeComboBoxItem).Value Then m_quote.Dirty = True
                m_quote.QuoteProject.BuildingType = CType(uxBuildingTypeComboBox.SelectedItem, BuildingTypeComboBoxItem).Value

                uxBuildingTypeLabel.ForeColor = SystemColors.ControlText

                If uxConstructionTypeComboBox.SelectedItem IsNot Nothing Then
                    m_quote.ConstructionType = CType(uxConstructionTypeComboBox.SelectedItem, ConstructionTypeComboBoxItem).Value
                End If
                ' A pending quote header action uses up the flag and skips the agreement dialogs.
                ' A non-commercial selection still drops the project.
                If m_QuoteHeaderActionPerformed = True Then
                    m_QuoteHeaderActionPerformed = False
                    'Agreement Selection
                    If Not uxBuildingTypeComboBox.SelectedItem Is Nothing AndAlso
                              uxBuildingTypeComboBox.SelectedItem.ToString.Contains("Commercial") = False Then
                        ResetQuoteProject()
                    End If
                Else
                    ' Branches are tested in order and the first match wins. The tests use the
                    ' item's display text, so any item whose text contains "Commercial" (a
                    ' case-sensitive match) takes a commercial branch. Commercial with a
                    ' construction type picked opens the agreement flow on the first change, or
                    ' later when no project is linked. A non-commercial item resets the project. A
                    ' first change in any other case also resets it.
                    If uxBuildingTypeComboBox.SelectedItem.ToString.Contains("Commercial") AndAlso uxConstructionTypeComboBox.SelectedItem IsNot Nothing AndAlso
                   cntBuildingSelectionChanged < 1 AndAlso InitialLoadCompleted Then
                        'Building type changed to commercial from residential and construction type is already selected
                        m_quote.QuoteProject.BuildingType = CType(uxBuildingTypeComboBox.SelectedItem, BuildingTypeComboBoxItem).Value
                        LoadAgreementProject()
                    ElseIf uxBuildingTypeComboBox.SelectedItem.ToString.Contains("Commercial") AndAlso uxConstructionTypeComboBox.SelectedItem IsNot Nothing AndAlso
                      m_quote.QuoteProject.ProjectId = String.Empty AndAlso InitialLoadCompleted Then
                        m_quote.QuoteProject.BuildingType = CType(uxBuildingTypeComboBox.SelectedItem, BuildingTypeComboBoxItem).Value
                        LoadAgreementProject()
                    ElseIf Not uxBuildingTypeComboBox.SelectedItem Is Nothing AndAlso
                             uxBuildingTypeComboBox.SelectedItem.ToString.Contains("Commercial") = False AndAlso
                             InitialLoadCompleted Then

                        ResetQuoteProject()
                        'Building type changed from commercial to residential/Light Commercial
                    ElseIf cntBuildingSelectionChanged < 1 AndAlso InitialLoadCompleted Then
                        ResetQuoteProject()
                    End If
                End If
            End If
        End If

        ' The header flag is cleared on every normal exit, so it only affects the change event
        ' that comes right after a header action.
        m_QuoteHeaderActionPerformed = False
        Exit Sub

Err_Handler:

        ' When HuntERR31 reports that the error must stop, Resume runs the failing statement again
        ' instead of logging it.
        If HuntERR31.ErrMustStop Then Resume

        ' The error is logged with the handler's arguments and EA_NORERAISE, then handed to
        ' HandleError.
        HuntERR31.ErrorIn("FQuote.uxBuildingTypeComboBox_SelectedIndexChanged(sender,e)", _
                        New Object() {sender, e}, _
                        EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)

        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Runs once the form is visible, so each dialog it opens has the form as its owner. Steps run
    ''' in this order: optional supplier check, status bar, catalog menus, construction type prompt,
    ''' then the commercial agreement flow.
    ''' </summary>
    Private Sub FQuote_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        'If this is a new Quote THEN see if the user wants to verify suppliers
        If m_isNewQuote = True AndAlso m_settings.QuoteVerifySuppliersOnOpen = True Then
            ' Only a new quote, with QuoteVerifySuppliersOnOpen enabled, gets the setup dialog.
            ' Its result is not checked.
            Using promptForQuoteDetail = New FQuoteSetup
                promptForQuoteDetail.InitializeObject(m_quote)
                promptForQuoteDetail.ShowDialog(Me)
            End Using
        End If

        RefreshStatusBar()

        CreateCatalogMenus()

        ' The building type, construction type, temporary customer request and customer number are
        ' taken from the prompt whatever way it was closed.
        If m_quote.ConstructionType = OrderEngine.ConstructionTypes.None AndAlso m_settings.PromptForConstructionTypeOnCreate = True Then

            Using fQuoteSetupConstructionType = New FQuoteSetupConstructionType
                fQuoteSetupConstructionType.ShowDialog(Me)
                m_quote.QuoteProject.BuildingType = fQuoteSetupConstructionType.BuildingType
                m_quote.ConstructionType = fQuoteSetupConstructionType.ConstructionType
                m_IsGeneratedTempCustomerRequested = fQuoteSetupConstructionType.IsGeneratedTempCustomerRequested

                ' An empty customer number from the prompt leaves the quote's existing
                ' EndCustomerID unchanged.
                If Not fQuoteSetupConstructionType.CustomerNumber = String.Empty Then
                    m_quote.SoldTo.EndCustomerID = fQuoteSetupConstructionType.CustomerNumber
                End If

                ' Each combo is filled from the quote only when it has no selection (index -1), so
                ' a value the user already picked is kept.
                If uxConstructionTypeComboBox.SelectedIndex = -1 Then

                    SelectConstructionTypeFromQuote()
                End If
                If uxBuildingTypeComboBox.SelectedIndex = -1 Then

                    SelectBuildingTypeFromQuote()
                End If
            End Using
        End If

        'Agreement Selection -Axis Enhancement:24
        If Not m_quote.QuoteProject Is Nothing AndAlso
            m_quote.QuoteProject.BuildingType = EltaVex.QuickQuote.OrderEngine.BuildingTypes.Commercial AndAlso
            m_quote.QuoteProject.ProjectId = String.Empty Then

            ' A commercial quote that has no project ID yet goes straight into the agreement and
            ' project flow. This covers both a value set by the prompt and one loaded with the
            ' quote.
            LoadAgreementProject()

        End If
        'End Of Agreement Selection -Axis Enhancement:24
    End Sub
    ' show the Egress Calculator page in browser
    Private Sub EgressCalculatorMenuItem_Click(sender As Object, e As EventArgs) Handles uxHelpEgressCalculatorMenuItem.Click
        ' Process.Start is given a URL from the resources rather than an executable path.
        Process.Start(My.Resources.I18nFQuote.EgressCalculatorUrl)
    End Sub

    ''' <summary>
    ''' Wraps a price version for a list control. ToString supplies the displayed description, and
    ''' Index keeps the position the caller gave it.
    ''' </summary>
    Private NotInheritable Class MyPriceVersionData
        Private m_priceVersion As IPriceVersion
        Private m_description As String
        Private m_index As Integer

        Public Sub New(priceVersion As IPriceVersion, description As String, index As Integer)
            m_priceVersion = priceVersion
            m_description = description
            m_index = index
        End Sub

        Public ReadOnly Property Description As String
            Get
                Return m_description
            End Get
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return m_index
            End Get
        End Property

        Public ReadOnly Property PriceVersion As IPriceVersion
            Get
                Return m_priceVersion
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_description
        End Function
    End Class

    ''' <summary>
    ''' Wraps a customer for a list control and displays the customer's Name.
    ''' </summary>
    Private NotInheritable Class MyCustomerData
        Private m_customer As ICustomer

        Public Sub New(customer As ICustomer)
            m_customer = customer
        End Sub

        Public ReadOnly Property Customer As ICustomer
            Get
                Return m_customer
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_customer.Name
        End Function
    End Class

    ''' <summary>
    ''' Wraps a salesman with a caller-assigned Index and displays the salesman's Name.
    ''' </summary>
    Private NotInheritable Class MySalesmanData
        Private m_salesman As ISalesman
        Private m_index As Integer

        Public Sub New(salesman As ISalesman, index As Integer)
            m_salesman = salesman
            m_index = index
        End Sub

        Public ReadOnly Property Salesman As ISalesman
            Get
                Return m_salesman
            End Get
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return m_index
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_salesman.Name
        End Function
    End Class

    ''' <summary>
    ''' Wraps a template detail. A Nothing template is allowed and displays as "(None)", so a list
    ''' can offer a no-template choice.
    ''' </summary>
    Private NotInheritable Class MyTemplateData
        Private m_template As IDetail

        Public Sub New(template As IDetail)
            m_template = template
        End Sub

        Public ReadOnly Property Template As IDetail
            Get
                Return m_template
            End Get
        End Property

        Public Overrides Function ToString() As String
            If m_template Is Nothing Then
                Return "(None)"
            End If
            Return m_template.Symbol
        End Function
    End Class

    ''' <summary>
    ''' Choices for sending a quote: PDF only, ETX only, or both together.
    ''' </summary>
    Private Enum SendMenuItems
        SendPDF
        SendETX
        SendPDFETX
    End Enum

    ''' <summary>
    ''' Signature for handlers of status update events, which carry a StatusUpdateEventArgs.
    ''' </summary>
    Public Delegate Sub StatusUpdateEventHandler(sender As Object, e As StatusUpdateEventArgs)

End Class
