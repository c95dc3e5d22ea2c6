' Prepares the quote editing form when it opens. The constructor either creates a new quote
' through the order engine or, for an existing quote, maps its details to line items and repairs
' each detail's product group and entity against the loaded catalogs. It then picks the active
' catalog, raises that catalog's stored database version in the quote settings and locks the quote
' for the current user. Last, it fills the header combo boxes and marks required fields that are
' still empty. The catalog manager, order engine and settings come from the shared container
' through field initializers, which run before the constructor body uses them.
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UserInterface.My.Resources
Imports Infralution.Localization
Imports NLog
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Common
Imports EltaVex.QuickQuote.OrderEngine

Partial Friend Class FQuote
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

    Private WithEvents uxViewProductPicturesLargeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolsRetailDiscountCalculatorMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxNetTotalTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxNetTotalLabel As System.Windows.Forms.Label
    Private WithEvents uxTechSupportMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpTechSupportSendEmailMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxReferenceTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxReferenceLabel As System.Windows.Forms.Label
    Private WithEvents uxListTotalTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxListTotalLabel As System.Windows.Forms.Label
    Private WithEvents uxQuoteSendPdfEtxMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolBarSendPdfEtxMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxConstructionTypeComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxConstructionTypeLabel As System.Windows.Forms.Label
    Private WithEvents uxHeaderTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents uxPriceVersionLabel As System.Windows.Forms.Label
    Private WithEvents uxHelpSeparator4 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxBuildingTypeComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxBuildingTypeLabel As System.Windows.Forms.Label
    Private WithEvents uxProjectIdTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxProjectIdLabel As System.Windows.Forms.Label

#Region " Member Variables "

    ''' <summary>
    ''' Maps each quote detail to its line item. It is filled only in the constructor's
    ''' existing-quote branch, so a new quote starts with an empty map.
    ''' </summary>
    Private m_lineItems As New Dictionary(Of IDetail, ILineItem)
    Private m_formLoaded As Boolean = False
    Private m_isSavingPdfOrXmlOrder As Boolean
    ''' <summary>
    ''' Field initializers run before the constructor body, so these three services are already set
    ''' when New reads them, once per form instance.
    ''' </summary>
    Private m_catalogManager As ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
    Private m_orderEngine As IOrderEngine = MyQuickQuoteContainerProperty.QQContainer.OrderEngine
    Private m_settings As ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
    Private m_logger As Logger = LogManager.GetCurrentClassLogger()
    Private m_lineItemsOriginalQuantity As IDictionary
    Private m_headerChangedInfo As Boolean = False
    Private m_cusNameChangedInfo As Boolean = False

    Private m_InitialLoadCount As Integer = 0
    Private Delegate Sub RunOnUiThreadDelegate()
    Private m_IsGeneratedTempCustomerRequested As Boolean = False
    Private InitialLoadCompleted As Boolean = False
    Private m_QuoteHeaderActionPerformed As Boolean = False
    Private cntConstructionSelectionChanged As Integer = 0
    Private cntBuildingSelectionChanged As Integer = 0

#End Region
    ''' <summary>
    ''' Declared to satisfy IMdiChildToolStrip, so the MDI parent can subscribe to changes in
    ''' toolbar visibility.
    ''' </summary>
    Public Event ToolStripVisibleChanged As IMdiChildToolStrip.ToolStripVisibleChangedEventHandler Implements IMdiChildToolStrip.ToolStripVisibleChanged

#Region " Properties "

    ''' <summary>
    ''' Returns m_quote, which the constructor sets either to the quote passed in or to a newly
    ''' added quote.
    ''' </summary>
    Public ReadOnly Property Quote() As IQuote
        Get
            Return m_quote
        End Get
    End Property

#End Region

    ''' <summary>
    ''' When additional columns are allowed, replaces the designer's columns with thirteen headers
    ''' in this fixed order, so list view column indexes follow it; otherwise the designer's columns
    ''' stay as they are.
    ''' </summary>
    Private Sub InitializeColumnHeaders()
        If QuoteFunctions.CanShowAdditionalColumns Then
            ' Clearing first keeps headers the designer already placed from being added a second
            ' time.
            uxLineItemsListView.Columns.Clear()
            uxLineItemsListView.Columns.AddRange(
                {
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

    Public Sub New(ByVal quote As IQuote, ByVal quoteType As DefaultNewQuoteTypes)
        ' Runs before the error handler is installed, so a failure in designer setup or column
        ' setup reaches the caller instead of errHand.
        Me.InitializeComponent()
        Me.InitializeColumnHeaders()

        ' From here on, any runtime error jumps to errHand, which either retries the failing
        ' statement or reports the error. If reporting returns, the form keeps whatever state was
        ' set before the error.
        On Error GoTo errHand
        m_quote = quote

        Dim currentCatalog As ICatalog
        If m_quote Is Nothing Then
            m_isNewQuote = True
            ' A new quote passes Nothing or blank for almost every argument. The exceptions are
            ' two flags taken from quoteType and the end-customer discount setting: quoteType
            ' Service gives True for the first flag and False for the second, and Replacement
            ' gives the reverse.
            m_quote = m_orderEngine.Quotes.Add(Nothing, Nothing, Nothing, Nothing, , Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, , _
                                               Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                                               Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                                               Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, quoteType = DefaultNewQuoteTypes.Service, _
                                               , , quoteType = DefaultNewQuoteTypes.Replacement, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                                               MyQuickQuoteContainerProperty.QQContainer.Settings.AutoApplyEndCustomerDiscount, Nothing, Nothing, _
                                               Nothing)

            ' Adds tax 1 and then tax 2 from settings, so the quote's tax list follows the
            ' settings' numbering.
            For i As Integer = 1 To 2
                m_quote.Taxes.Add(m_settings.TaxDescription(i), m_settings.TaxRate(i))
            Next
            m_quote.AccrueTax2ToTax1 = m_settings.AccrueTax2ToTax1
        Else
            m_isNewQuote = False
            ' Builds the detail-to-line-item map for the existing quote before the repair loop
            ' below changes any detail.
            QuoteFunctions.PopulateLineItemToDetailMap(m_quote, m_lineItems)

            '20080213 - This code is to replace an existing system-wide ItemType "Z" with the relative product group for the detail. This is done in order to make the quote more forward compatible with future catalog loads, for which ItemType "Z" will be not available.
            If (m_quote.Details.Count > 0) Then
                Dim detail As IDetail
                ' A detail is repaired only when its catalog is loaded and a product group is
                ' found for it; otherwise it is left unchanged. Each change sets the detail's
                ' Dirty flag so the save below writes it.
                For Each detail In m_quote.Details
                    '20080225 - include skip of the case of detail with 'ItemType="Z"' here, because without changing ItemType, this detail cannot be saved.
                    If detail.ItemType <> "Z" Then
                        currentCatalog = m_catalogManager.Catalogs(detail.CatalogID)
                        If currentCatalog IsNot Nothing Then
                            Dim pg As IProductGroup = currentCatalog.FindProductGroup(detail.ItemType, detail.GenericCode)

                            If pg IsNot Nothing Then
                                ' The comparison ignores case, so an item type "abc" against group
                                ' ID "ABC" is not treated as a change and does not mark the detail
                                ' dirty.
                                If Not String.Equals(detail.ItemType, pg.ProductGroupID, StringComparison.OrdinalIgnoreCase) Then
                                    detail.ItemType = pg.ProductGroupID
                                    detail.Dirty = True
                                End If
                                '20140212 - Add code to replace an incorrect or missing entity
                                If currentCatalog.Visible Then
                                    Dim entityID As String = detail.Entity
                                    Dim entity As Interfaces.CatalogManager.IEntity = currentCatalog.Entities(entityID)
                                    If entity IsNot Nothing Then
                                        ' Only a disabled entity with a non-empty ConvertTo is
                                        ' swapped. An entity ID that is missing from the catalog
                                        ' is kept as it is.
                                        If Not entity.IsEnabled AndAlso Not String.IsNullOrEmpty(entity.ConvertTo) Then
                                            entityID = entity.ConvertTo
                                            ' Also changes the quote-level setting for this
                                            ' catalog, so the quote's entity follows the converted
                                            ' one as well as the detail's.
                                            m_quote.QuoteSettings(currentCatalog.CatalogConfig.CatalogID).Entity = entityID
                                            detail.Entity = entityID
                                            detail.Dirty = True
                                        End If
                                    End If
                                    ' Runs even when no entity was converted, so a response string
                                    ' whose Entity value is missing or differs from the detail's
                                    ' entity is rewritten to match.
                                    Dim entityResponseStringValue As String = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "Entity")
                                    If Not String.Equals(entityResponseStringValue, entityID, StringComparison.OrdinalIgnoreCase) Then
                                        detail.ResponseString = ResponseStringFunctions.SetResponseStringValue(detail.ResponseString, "Entity", entityID)
                                        detail.Dirty = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next

                ' The quote is marked dirty and saved whenever it has details, even if the loop
                ' changed none of them.
                m_quote.Dirty = True
                m_quote.Save()
            End If
        End If

        ' In order center mode, the sold-to end customer is overwritten with the license's current
        ' customer number, for new and existing quotes alike.
        With m_catalogManager.License
            If .OrderCenterMode Then
                m_quote.SoldTo.EndCustomerID = .CurrentCustomerNumber
            End If
        End With

        '1) If we are creating a new quote, we should pick the default catalog over
        '2) This routine will pick a catalog that will show line items on the quote and the saved active catalog has no line items
        '3) If we are editing an existing quote, then we should go to the catalog of the first line item on the quote
        '4) Once we have an active catalog, edits to the quote MUST be made on line items from the active catalog
        Dim findActiveCatalog As Boolean = False
        Dim quoteHasNoDetails As Boolean
        ' A quote without details starts from the default catalog in settings; a quote with
        ' details starts from the catalog of its first detail.
        If m_quote Is Nothing Then
            quoteHasNoDetails = True
        ElseIf m_quote.Details.Count = 0 Then
            quoteHasNoDetails = True
        Else
            quoteHasNoDetails = False
        End If

        If quoteHasNoDetails Then
            ' The default catalog is kept only if it exists and is visible, and, for a service
            ' case, has incident groups, or, for a replacement order, has a replacement group. An
            ' empty default ID always forces the search below.
            If (Not m_settings.DefaultCatalogID = Guid.Empty) Then
                m_activeCatalog = m_catalogManager.Catalogs(m_settings.DefaultCatalogID)
                If m_activeCatalog Is Nothing Then
                    findActiveCatalog = True
                ElseIf Not m_activeCatalog.Visible Then
                    findActiveCatalog = True
                ElseIf m_quote.IsServiceCase Then
                    findActiveCatalog = Not m_activeCatalog.HasIncidentProdGroups()
                ElseIf m_quote.IsReplacementOrder Then
                    findActiveCatalog = Not m_activeCatalog.HasReplacementOrderGroup()
                End If
            Else
                '20080311 - If the user has no default catalog in the settings, do not pick a default catalog here.
                ' The search below will make the decision about which catalog to pick.
                findActiveCatalog = True
            End If
        Else
            '20080311 - If there is an existing line-item on the quote, it may not be the first one. However, it should be of the same catalog as all other line items on the existing quote.
            ' Assume that the current "active" catalog is still responsible.
            If m_quote.Details.Count > 0 Then
                ' Only the first detail's catalog is checked, because all details on a quote are
                ' expected to share one catalog.
                m_activeCatalog = m_catalogManager.Catalogs(m_quote.Details(0).CatalogID)
            End If
            If m_activeCatalog Is Nothing Then
                findActiveCatalog = True
            ElseIf Not m_activeCatalog.Visible Then
                findActiveCatalog = True
            ElseIf m_quote.IsServiceCase Then
                findActiveCatalog = Not m_activeCatalog.HasIncidentProdGroups()
            ElseIf m_quote.IsReplacementOrder Then
                findActiveCatalog = Not m_activeCatalog.HasReplacementOrderGroup()
            End If
        End If

        ' The search takes the first visible catalog that suits the quote type. For example, with
        ' catalogs A (hidden), B (visible, no incident groups) and C (visible, with incident
        ' groups), a service case gets C; if C also had none, it falls back to B. If no catalog is
        ' visible, no catalog is active.
        If findActiveCatalog Then
            m_activeCatalog = Nothing

            Dim firstVisibleCatalog As ICatalog = Nothing
            For Each currentCatalog In m_catalogManager.Catalogs
                If (currentCatalog.Visible) Then
                    If (firstVisibleCatalog Is Nothing) Then
                        firstVisibleCatalog = currentCatalog
                    End If
                    If m_quote.IsServiceCase Then
                        If currentCatalog.HasIncidentProdGroups() Then
                            m_activeCatalog = currentCatalog
                            Exit For
                        Else
                            ' Continue For skips the assignment after this block, so a catalog
                            ' that does not suit the quote is not chosen by falling through.
                            Continue For
                        End If
                    ElseIf m_quote.IsReplacementOrder Then
                        If currentCatalog.HasReplacementOrderGroup() Then
                            m_activeCatalog = currentCatalog
                            Exit For
                        Else
                            Continue For
                        End If
                    End If
                    m_activeCatalog = currentCatalog
                    Exit For
                End If
            Next
            If (m_activeCatalog Is Nothing) Then
                m_activeCatalog = firstVisibleCatalog
            End If
        End If

        ' With no active catalog, quote settings are not loaded and the egress calculator menu
        ' item stays visible.
        If m_activeCatalog IsNot Nothing Then
            m_quoteSettings = m_quote.QuoteSettings(m_activeCatalog.CatalogConfig.CatalogID)
            ' Val reads the leading number in the text and gives 0 for text that is not numeric.
            ' The stored version is only ever raised, never lowered: for example, "12.5" against a
            ' stored 12 becomes 12.5.
            Dim dbv As Single = Val(m_activeCatalog.DBVersion) 'the local dbversion is now stored in the setting table instead of the config table.
            If dbv > m_quoteSettings.EPCDBVersion Then
                m_quoteSettings.EPCDBVersion = dbv
            End If
        End If

        ' The lock is taken only after catalog selection and uses the user name from settings;
        ' this happens for both new and existing quotes.
        m_orderEngine.Quotes.LockQuote(m_quote.QuoteNumber, m_settings.UserName)
        QuoteFunctions.RefreshCustomDrawingsForQuote(m_quote, True)

        ' Each form starts with an empty set of user warning messages.
        m_userWarningMessages = New Collections.Specialized.StringDictionary()

        'BuildingType Collection
        uxBuildingTypeComboBox.Items.Add(New BuildingTypeComboBoxItem(BuildingTypes.Residential))
        ' Building type items are added without clearing the list first, unlike the construction
        ' type items below, which are cleared before they are added.
        uxBuildingTypeComboBox.Items.Add(New BuildingTypeComboBoxItem(BuildingTypes.Commercial))
        uxBuildingTypeComboBox.Items.Add(New BuildingTypeComboBoxItem(BuildingTypes.Industrial))

        'ConstructionType Collection
        With uxConstructionTypeComboBox.Items
            .Clear()
            .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.NewConstruction))
            .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.Replacement))
            .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.Other))
        End With

        ' An undefined building type turns the label red and adds a tooltip. Neither is reset here
        ' when a type is defined.
        If m_quote.QuoteProject.BuildingType = BuildingTypes.Undefined Then
            uxBuildingTypeLabel.ForeColor = Color.Red
            ToolTip1.SetToolTip(uxBuildingTypeComboBox, I18nFQuote.ABuildingTypeMustBeChosenBeforeTransmittingToJELD)
        End If

        If m_quote.ConstructionType = ConstructionTypes.Undefined Then
            uxConstructionTypeLabel.ForeColor = Color.Red
            ToolTip1.SetToolTip(uxConstructionTypeComboBox, I18nFQuote.AConstructionTypeMustBeChosenBeforeTransmittingToJELD)
        End If

        If m_settings.RequireCustomerInformationOnQuotes Then
            ' This check runs only when settings require customer information: empty name text
            ' turns the label red with a tooltip, and any other text sets it to black.
            If String.IsNullOrEmpty(uxSoldToCustomerNameComboBox.Text) Then
                uxSoldToCustomerNameLabel.ForeColor = Color.Red
                ToolTip1.SetToolTip(uxSoldToCustomerNameComboBox, I18nFQuote.ACustomerMustBeSelectedBeforeThisQuoteCanBeSaved)
            Else
                uxSoldToCustomerNameLabel.ForeColor = Color.Black
            End If
        End If

        '20090528 - Show/hide Egress Calculator Menu Item based on Catalog type
        If m_activeCatalog IsNot Nothing AndAlso Not m_activeCatalog.SpecialRules.EnableEgressCalculater() Then
            ' The egress menu item and its separator are hidden together, so no separator is left
            ' behind without its item.
            uxHelpEgressCalculatorMenuItem.Visible = False
            uxHelpSeparator4.Visible = False
        End If

        ' Ends the normal path here so that it does not fall through into the error handler.
        Return
errHand:
        ' When ErrMustStop returns True, Resume runs the failing statement again. Otherwise the
        ' error is reported with this method's label and both constructor arguments, and the
        ' constructor then returns.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FQuote.InitializeObject(quote,quoteType)", New Object() {quote, quoteType}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

End Class
