' Builds the quote editing window around a single quote. The constructor either creates a new,
' mostly empty quote with two tax lines, or takes an existing quote and aligns its line items with
' the current catalogs before saving it. It then picks the active catalog, either from the default
' setting or from the first detail. If that catalog is missing or unsuitable, it searches the
' visible catalogs and prefers one that fits a service case or replacement order. With a catalog
' chosen, it raises the stored database version, locks the quote for the current user, fills the
' construction type choices and marks required header fields in red.
Imports EltaVex.CustomControls
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.Reports
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports System.Configuration
Imports EltaVex.QuickQuote.Interfaces.Settings

Partial Friend Class FQuote_NU
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

    Private WithEvents uxToolsRetailDiscountCalculatorMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxNetTotalLabel As System.Windows.Forms.Label
    Private WithEvents uxTechSupportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpTechSupportSendEmailMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private WithEvents uxReferenceLabel As System.Windows.Forms.Label
    Private WithEvents uxListTotalLabel As System.Windows.Forms.Label
    Private WithEvents uxQuoteSendPdfEtxMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolBarSendPdfEtxMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxConstructionTypeComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxConstructionTypeLabel As System.Windows.Forms.Label
    Private WithEvents uxHeaderTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents uxPriceVersionLabel As System.Windows.Forms.Label
    Private WithEvents uxHelpSeparator4 As System.Windows.Forms.ToolStripSeparator

    Private WithEvents m_postFormLoadTimer As Timer

    ''' <summary>
    ''' This will return the active quote.
    ''' </summary>
    Public ReadOnly Property Quote As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote

        Get
            ' Returns the quote the constructor stored: the passed quote, or the one it created
            ' when Nothing was passed.
            Return m_quote
        End Get

    End Property

    ''' <summary>
    ''' Show the additional line item columns when they are allowed.
    ''' </summary>
    Private Sub InitializeColumnHeaders()

        'If we are able to display any of the additional columns
        If QuoteFunctions.CanShowAdditionalColumns() Then
            'change the columns displayed
            uxLineItemsListView.Columns.Clear()
            ' Replaces the designer's columns with the full set, so each header's column position
            ' follows this order.
            uxLineItemsListView.Columns.AddRange({
                uxLineItemsListViewLineColumnHeader,
                uxLineItemsListViewTypeColumnHeader,
                uxLineItemsListViewBookCodeColumnHeader,
                uxLineItemsListViewProductColumnHeader,
                uxLineItemsListViewLocationColumnHeader,
                uxLineItemsListViewDrawingColumnHeader,
                uxLineItemsListViewUnitPriceColumnHeader,
                uxLineItemsListViewQuantityColumnHeader,
                uxLineItemsListViewExtendedPriceColumnHeader,
                uxLineItemsListViewProductFullDescriptionColumnHeader,
                uxLineItemsListViewUnitGrossColumnHeader,
                uxLineItemsListViewDiscountColumnHeader,
                uxLineItemsListViewSerialNumberColumnHeader
            })
        End If

    End Sub

    ''' <summary>
    ''' Pass Nothing for quote to start a new one, and quoteType then decides whether it is flagged
    ''' as a service case or replacement order. For an existing quote, quoteType is used only when
    ''' reporting an error.
    ''' </summary>
    Public Sub New(ByVal quote As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote, ByVal quoteType As DefaultNewQuoteTypes)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'setup the listview with the additional columns
        InitializeColumnHeaders()

        ' Initialize the form with the passed quote.
        On Error GoTo ErrorHandler

        m_quote = quote

        Dim catalog As ICatalog
        Dim dbVersion As Single
        Dim entity As IEntity
        Dim entityName As String
        Dim productGroup As IProductGroup
        Dim noDetails As Boolean
        Dim findCatalog As Boolean
        Dim excludedCatalogs As String
        Dim hasDisabledCatalog As Boolean
        Dim responseEntity As String
        Dim message As String
        Dim firstVisibleCatalog As ICatalog

        If m_quote Is Nothing Then
            m_isNewQuote = True
            ' Most arguments are left empty. The two boolean flags come from comparing quoteType,
            ' so ServiceCase gives True for the first and False for the second. The end-customer
            ' discount flag is taken from the container settings.
            m_quote = m_orderEngine.Quotes.Add(Nothing, Nothing, Nothing, Nothing, #12/30/1899#, Nothing, EltaVex.QuickQuote.OrderEngine.ConstructionTypes.None, EltaVex.QuickQuote.OrderEngine.BuildingTypes.None, Nothing, Nothing, Nothing, 0, Nothing, #12/30/1899#, 0.0,
                Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                Nothing,
                quoteType = DefaultNewQuoteTypes.ServiceCase, EltaVex.QuickQuote.OrderEngine.EServiceOrderShippingMethod.Ground, #12/30/1899#, quoteType = DefaultNewQuoteTypes.ReplacementOrder,
                Nothing, Nothing, Nothing, 0.0, Nothing, Nothing, MyQuickQuoteContainerProperty.QQContainer.Settings.AutoApplyEndCustomerDiscount, False, Nothing, Nothing)
            ' Seeds exactly two tax lines from settings indexes 1 and 2, with no check on the
            ' rate, so a zero rate is still added.
            For taxIndex As Integer = 1 To 2
                m_quote.Taxes.Add(m_settings.TaxDescription(taxIndex), m_settings.TaxRate(taxIndex))
            Next
            m_quote.AccrueTax2ToTax1 = m_settings.AccrueTax2ToTax1
        Else
            m_isNewQuote = False
            ' Fills m_lineItems from the quote before any detail below is adjusted.
            QuoteFunctions.PopulateLineItemToDetailMap(m_quote, m_lineItems)
            If m_quote.Details.Count > 0 Then
                hasDisabledCatalog = False
                excludedCatalogs = ConfigurationManager.AppSettings("excludedCatalogs")
                For Each detail As IDetail In m_quote.Details
                    ' Details with item type "Z" are skipped entirely, so their item type, entity
                    ' and response string stay as stored.
                    If detail.ItemType <> "Z" Then
                        catalog = m_catalogManager.Catalogs(detail.CatalogID)
                        If catalog IsNot Nothing Then
                            ' A disabled catalog only counts toward the warning when Can_Do
                            ' accepts its company ID against the excludedCatalogs setting. The
                            ' detail is still normalized either way.
                            If Not catalog.Enabled AndAlso ComparisonFunctions.Can_Do(excludedCatalogs, catalog.CatalogConfig.CompanyEPCID) Then
                                hasDisabledCatalog = True
                            End If
                            productGroup = catalog.FindProductGroup(detail.ItemType, detail.GenericCode)
                            If productGroup IsNot Nothing Then
                                ' The item type is reset to the product group's ID only when they
                                ' differ ignoring case, so "ab" against "AB" changes nothing and
                                ' leaves Dirty untouched.
                                If Not String.Equals(detail.ItemType, productGroup.ProductGroupID, StringComparison.OrdinalIgnoreCase) Then
                                    detail.ItemType = productGroup.ProductGroupID
                                    detail.Dirty = True
                                End If
                                If catalog.Visible Then
                                    entityName = detail.Entity
                                    entity = catalog.Entities(entityName)
                                    If entity IsNot Nothing Then
                                        ' A disabled entity that names a ConvertTo target is
                                        ' swapped in the catalog's quote settings and on the
                                        ' detail, and the response string update below picks up
                                        ' the same name.
                                        If Not entity.IsEnabled AndAlso Not String.IsNullOrEmpty(entity.ConvertTo) Then
                                            entityName = entity.ConvertTo
                                            m_quote.QuoteSettings(catalog.CatalogConfig.CatalogID).Entity = entityName
                                            detail.Entity = entityName
                                            detail.Dirty = True
                                        End If
                                    End If
                                    ' The "Entity" value inside the response string is rewritten
                                    ' whenever it differs, case-insensitively, from the entity
                                    ' name. This happens even if no conversion took place or the
                                    ' entity was not found in the catalog.
                                    responseEntity = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "Entity")
                                    If Not String.Equals(responseEntity, entityName, StringComparison.OrdinalIgnoreCase) Then
                                        detail.ResponseString = ResponseStringFunctions.SetResponseStringValue(detail.ResponseString, "Entity", entityName)
                                        detail.Dirty = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
                ' Whenever the quote has details, it is marked dirty and saved, whether or not any
                ' detail actually changed.
                m_quote.Dirty = True
                m_quote.Save()
                ' The warning appears only when a counted disabled catalog was found and the
                ' nonUSA setting is on.
                If hasDisabledCatalog AndAlso m_settings.nonUSA Then
                    message = String.Empty
                    message = String.Format(My.Resources.I18nFQuote.ThisQuoteContainsLineItemsNologer, m_quote.StatusDescription)
                    CustomControls.TaskDialog.TaskDialog.Show(message, MsgBoxStyle.Exclamation)
                End If
            End If
        End If

        ' In order center mode, the sold-to end customer ID is overwritten with the license's
        ' customer number, for new and existing quotes alike.
        With m_catalogManager.License
            If .OrderCenterMode Then
                m_quote.SoldTo.EndCustomerID = .CurrentCustomerNumber
            End If
        End With

        findCatalog = False
        ' A new quote has no details yet, so it always takes this branch and starts from the
        ' default catalog.
        noDetails = (m_quote Is Nothing OrElse m_quote.Details.Count = 0)

        If noDetails Then
            ' Guid.Empty means no default catalog is configured, which forces the search below.
            If m_settings.DefaultCatalogID <> Guid.Empty Then
                m_activeCatalog = m_catalogManager.Catalogs(m_settings.DefaultCatalogID)
                ' A default catalog is kept only if it exists and is visible. For a service case
                ' it also needs incident product groups, and for a replacement order a replacement
                ' order group. The service case test is checked first.
                If m_activeCatalog Is Nothing Then
                    findCatalog = True
                ElseIf Not m_activeCatalog.Visible Then
                    findCatalog = True
                ElseIf m_quote.IsServiceCase Then
                    findCatalog = Not m_activeCatalog.HasIncidentProdGroups()
                ElseIf m_quote.IsReplacementOrder Then
                    findCatalog = Not m_activeCatalog.HasReplacementOrderGroup()
                End If
            Else
                findCatalog = True
            End If
        Else
            If m_quote.Details.Count > 0 Then
                ' An existing quote takes the catalog of its first detail, whatever catalogs the
                ' other details use.
                m_activeCatalog = m_catalogManager.Catalogs(m_quote.Details(0).CatalogID)
            End If
            If m_activeCatalog Is Nothing Then
                findCatalog = True
            ElseIf Not m_activeCatalog.Visible Then
                findCatalog = True
            ElseIf m_quote.IsServiceCase Then
                findCatalog = Not m_activeCatalog.HasIncidentProdGroups()
            ElseIf m_quote.IsReplacementOrder Then
                findCatalog = Not m_activeCatalog.HasReplacementOrderGroup()
            End If
        End If

        If findCatalog Then
            m_activeCatalog = Nothing
            firstVisibleCatalog = Nothing
            ' Reuses the catalog variable. Example: with visible A lacking incident groups, hidden
            ' B, and visible C having them, a service case picks C. If no catalog fits, A is used
            ' through firstVisibleCatalog. An ordinary quote simply takes A.
            For Each catalog In m_catalogManager.Catalogs
                If catalog.Visible Then
                    If firstVisibleCatalog Is Nothing Then
                        firstVisibleCatalog = catalog
                    End If
                    If m_quote.IsServiceCase Then
                        If catalog.HasIncidentProdGroups() Then
                            m_activeCatalog = catalog
                            Exit For
                        End If
                    ElseIf m_quote.IsReplacementOrder Then
                        If catalog.HasReplacementOrderGroup() Then
                            m_activeCatalog = catalog
                            Exit For
                        End If
                    Else
                        m_activeCatalog = catalog
                        Exit For
                    End If
                End If
            Next
            ' If no catalog is visible at all, m_activeCatalog stays Nothing and the
            ' catalog-dependent steps below are skipped.
            If m_activeCatalog Is Nothing Then
                m_activeCatalog = firstVisibleCatalog
            End If
        End If

        If m_activeCatalog IsNot Nothing Then
            m_quoteSettings = m_quote.QuoteSettings(m_activeCatalog.CatalogConfig.CatalogID)
            ' Val reads the leading numeric part of the catalog's DBVersion text. The stored
            ' version is only ever raised: 3.1 against "3.4" becomes 3.4, while 3.1 against "3.0"
            ' stays 3.1.
            dbVersion = CSng(Val(m_activeCatalog.DBVersion))
            If m_quoteSettings.EPCDBVersion < dbVersion Then
                m_quoteSettings.EPCDBVersion = dbVersion
            End If
        End If

        ' Locks the quote under the current user name, after any save done above.
        m_orderEngine.Quotes.LockQuote(m_quote.QuoteNumber, m_settings.UserName)
        QuoteFunctions.RefreshCustomDrawingsForQuote(m_quote, True)

        ' Each form gets its own empty dictionary of user warnings.
        m_userWarningMessages = New System.Collections.Specialized.StringDictionary()

        ' SelectConstructionTypeFromQuote finds these items by their exact text, not by their
        ' position in the list.
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(EltaVex.QuickQuote.OrderEngine.ConstructionTypes.NewConstruction))
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(EltaVex.QuickQuote.OrderEngine.ConstructionTypes.Remodel))
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(EltaVex.QuickQuote.OrderEngine.ConstructionTypes.Replacement))
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(EltaVex.QuickQuote.OrderEngine.ConstructionTypes.LightCommercial))
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(EltaVex.QuickQuote.OrderEngine.ConstructionTypes.Commercial))
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(EltaVex.QuickQuote.OrderEngine.ConstructionTypes.MultiFamily))
        uxConstructionTypeComboBox.Items.Add(New ConstructionTypeComboBoxItem(EltaVex.QuickQuote.OrderEngine.ConstructionTypes.Other))

        ' A quote without a construction type only gets a red label and a tooltip here; nothing is
        ' blocked at this point.
        If m_quote.ConstructionType = EltaVex.QuickQuote.OrderEngine.ConstructionTypes.None Then
            uxConstructionTypeLabel.ForeColor = Color.Red
            ToolTip1.SetToolTip(uxConstructionTypeComboBox, My.Resources.I18nFQuote.AConstructionTypeMustBeChosenBeforeTransmittingToJELD)
        End If

        If m_settings.RequireCustomerInformationOnQuotes Then
            ' Checks the customer name text as it stands when the form is built.
            If String.IsNullOrEmpty(uxSoldToCustomerNameComboBox.Text) Then
                uxSoldToCustomerNameLabel.ForeColor = Color.Red
                ToolTip1.SetToolTip(uxSoldToCustomerNameComboBox, My.Resources.I18nFQuote.ACustomerMustBeSelectedBeforeThisQuoteCanBeSaved)
            Else
                uxSoldToCustomerNameLabel.ForeColor = Color.Black
            End If
        End If

        ' The egress menu item and its separator are hidden together, and only when there is an
        ' active catalog whose rules disallow the calculator. With no active catalog, both keep
        ' their designer visibility.
        If m_activeCatalog IsNot Nothing AndAlso Not m_activeCatalog.SpecialRules.EnableEgressCalculater() Then
            uxHelpEgressCalculatorMenuItem.Visible = False
            uxHelpSeparator4.Visible = False
        End If

        ' Stops normal flow before it falls into the error handler.
        Exit Sub

ErrorHandler:
        ' When ErrMustStop returns True, Resume runs the failing statement again. Otherwise the
        ' error goes to ErrorIn along with the constructor's arguments.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.InitializeObject(quote,quoteType)", New Object() {quote, quoteType}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Matching is by display text, so it relies on each combo item showing the text that GetText
    ''' returns. When nothing matches, the result is -1 and the selection is left as it was; None is
    ''' not among the added items.
    ''' </summary>
    Private Sub SelectConstructionTypeFromQuote()

        ' Get the index of the item identified by the quote's construction type.
        Dim itemIndex As Integer = uxConstructionTypeComboBox.FindStringExact(EnumerationFunctions.GetText(Of EltaVex.QuickQuote.OrderEngine.ConstructionTypes)(m_quote.ConstructionType))

        ' Set the selected index, if found.
        If itemIndex > -1 Then uxConstructionTypeComboBox.SelectedIndex = itemIndex

    End Sub

End Class
