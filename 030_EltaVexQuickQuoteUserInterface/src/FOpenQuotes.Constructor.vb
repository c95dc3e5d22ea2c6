' Holds the open-quotes form's controls, timers and quote-list filters, and sets up its list view
' and sorter in the constructor. Clicks in the explorer pane are dispatched to quote actions by
' the clicked item's Tag. Every routine uses the same error pattern: ErrMustStop decides whether
' to Resume the failing statement, and otherwise ErrorIn records the routine name and its
' arguments. Event handlers also call HandleError afterwards. Option Compare Text makes string
' comparisons in this file, including the Select Case on item tags, ignore case.
Option Compare Text

Imports Infralution.Localization
Imports EltaVex.Attributer
Imports EltaVex.Catalog.XmlManager
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.HuntERR31
Imports System.ComponentModel
Imports EltaVex.QuickQuote.Controls.ExplorerPane

Partial Friend Class FOpenQuotes
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

    Private WithEvents uxHelpTechSupportMenuItem As ToolStripMenuItem
    Private WithEvents uxSplitContainer As SplitContainer
    Private WithEvents uxHelpTechSupportSendEmailMenuItem As ToolStripMenuItem
    Private WithEvents uxTaskPaneExplorerBar As EltaVex.QuickQuote.Controls.ExplorerPane.ExplorerPane
    Private WithEvents uxQuotesListViewImageList As ImageList
    Private WithEvents uxToolStripPanel As ToolStripPanel
    Private WithEvents uxPanel As Panel
    Private WithEvents uxToolBar As ToolStrip
    Private WithEvents uxToolsSeparator3 As ToolStripSeparator
    Private WithEvents uxToolsRegisterMenuItem As ToolStripMenuItem
    Private WithEvents uxFileNewReplacementOrderMenuItem As ToolStripMenuItem
    Private WithEvents uxViewLanguageMenuItem As ToolStripMenuItem
    Private WithEvents uxSeparator4 As ToolStripSeparator
    Private WithEvents uxViewLanguageEnglishMenuItem As ToolStripMenuItem
    Private WithEvents uxViewLanguageFrenchMenuItem As ToolStripMenuItem
    Private WithEvents uxCultureManager As Infralution.Localization.CultureManager
    Private WithEvents uxToolBarTaskPaneButton As ToolStripButtonEx
    Private WithEvents uxQuotesListViewColumnHeaderTitanNumber As ColumnHeader
    Private WithEvents uxToolsRetailDiscountCalculatorMenuItem As ToolStripMenuItem
    Private WithEvents uxHelpCheckForUpdatesMenuItem As ToolStripMenuItem
    Private WithEvents uxQuotesListViewColumnHeaderCustomerNumber As ColumnHeader
    Private WithEvents uxToolsRepriceMenuItem As ToolStripMenuItem
    Private WithEvents uxContextRepriceMenuItem As ToolStripMenuItem
    Private WithEvents uxToolsConvertToReplacementOrderMenuItem As ToolStripMenuItem
    Private WithEvents uxContextConvertToReplacementOrderMenuItem As ToolStripMenuItem
    Private WithEvents uxExportQuoteListToolStripMenuItem As ToolStripMenuItem
    Private WithEvents uxViewLanguageEnglishGBMenuItem As ToolStripMenuItem
    Private WithEvents uxQuotesListviewColumnHeaderConstructionType As ColumnHeader
    Private WithEvents uxQuotesListviewColumnHeaderModifiedDate As ColumnHeader
    Private WithEvents uxQuotesListViewColumnHeaderSortModDate As ColumnHeader
    Private WithEvents uxViewLanguageFrenchFranceMenuItem As ToolStripMenuItem

    Private WithEvents m_importTimer As System.Windows.Forms.Timer
    Private WithEvents m_startupTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Only one of these two filters is saved on refresh; the _NU variant is used when
    ''' m_settings.nonUSA is true.
    ''' </summary>
    Private WithEvents m_quoteListFilter As New QuoteListFilter()
    Private WithEvents m_quoteListFilter_NU As New QuoteListFilter_NU()

    Private Sub InitializeColumnHeaders()
        'for RC2 it is conceivable that we want to hide the Naval Architect's columns and they will be turned off by default
        'otherwise show the extra columns
        If CanShowAdditionalColumns() = True Then
            ' The columns are cleared and re-added so their order follows this array, which fixes
            ' each column's index. Index 0 becomes the quote number column, the one the comparer
            ' in the constructor starts on. When CanShowAdditionalColumns is false, the columns
            ' set by InitializeComponent are kept.
            uxQuotesListView.Columns.Clear()
            uxQuotesListView.Columns.AddRange(
                {uxQuotesListViewColumnHeaderQuoteNumber,
                uxQuotesListViewColumnHeaderType,
                uxQuotesListViewColumnHeaderCustomerName,
                uxQuotesListViewColumnHeaderProject,
                uxQuotesListViewColumnHeaderReference,
                uxQuotesListViewColumnHeaderNetPrice,
                uxQuotesListViewColumnHeaderDate,
                uxQuotesListViewColumnHeaderPONumber,
                uxQuotesListViewColumnHeaderSortNet,
                uxQuotesListViewColumnHeaderSortDate,
                uxQuotesListViewColumnHeaderSalesRep,
                uxQuotesListViewColumnHeaderTitanNumber,
                uxQuotesListViewColumnHeaderCustomerNumber,
                uxQuotesListviewColumnHeaderConstructionType,
                uxQuotesListviewColumnHeaderModifiedDate,
                uxQuotesListViewColumnHeaderSortModDate,
                uxQuotesListViewColumnHeaderTotalGross,
                uxQuotesListViewColumnHeaderDiscount
            })
        End If
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeColumnHeaders()
        ' This runs after InitializeColumnHeaders, so column 0 refers to the final column set. The
        ' comparer takes the list view's current Sorting as its starting direction, and assigning
        ' it as ListViewItemSorter makes the list view sort through it.
        m_listViewComparer = New ListViewComparer(0, uxQuotesListView.Sorting)
        uxQuotesListView.ListViewItemSorter = m_listViewComparer
    End Sub

    Private Sub SetComboBoxToolTip(comboBox As ComboBox)
        'added 10-13-15 to fix problem were the comboboxes do not show complete text in the control when they are not in focus
        On Error GoTo ErrorHandler
        ' The Graphics object is disposed by Using even if measuring fails. The text is measured
        ' in the combo box's own font.
        Using gr = CreateGraphics()
            Dim size = gr.MeasureString(comboBox.Text, comboBox.Font)
            ' Twenty pixels are added to the measured width before comparing it. For a box 150
            ' wide, text measuring 135 gets a tooltip because 155 > 150, while text measuring 120
            ' clears it because 140 <= 150.
            If size.Width + 20 > comboBox.Width Then
                ToolTip1.SetToolTip(comboBox, comboBox.Text)
            Else
                ' Setting an empty tooltip removes any tip left from a longer earlier selection.
                ToolTip1.SetToolTip(comboBox, String.Empty)
            End If
        End Using
        Exit Sub

ErrorHandler:
        ' When ErrMustStop returns true, Resume runs the failing statement again. Unlike the event
        ' handlers, this routine passes EA_DEFAULT and does not call HandleError.
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.SetComboBoxToolTip(comboBox)", comboBox, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub OnComboBoxSelectedIndexChanged(sender As Object, e As EventArgs)
        On Error GoTo ErrorHandler

        ' DirectCast throws if the sender is not a ComboBox, and that error goes to the handler
        ' below.
        SetComboBoxToolTip(DirectCast(sender, ComboBox))
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then
            Resume
        End If
        ' Event handlers pass EA_NORERAISE and then call HandleError, so the error is handled
        ' inside the handler rather than leaving the event.
        ErrorIn("FOpenQuotes.OnComboBoxSelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxTaskPaneExplorerBar_ItemClick(ByVal sender As Object, ByVal e As ExplorerBarItemClickEventArgs) Handles uxTaskPaneExplorerBar.ItemClick
        On Error GoTo ErrorHandler
        ' The item's Tag is converted to a string and compared, without regard to case, against
        ' the action constants. A tag that matches no case does nothing.
        Select Case CStr(e.Item.Tag)
            Case kmsCloneQuote
                CloneSelectedQuote()
            Case kmsConverttoOrder
                ConvertToOrder()
            Case kmsDeleteQuote
                DeleteSelectedQuotes()
            Case kmsEditQuote
                ' Editing needs a focused item; the quote number is taken from that item's Name
                ' key. With no focused item, the click is ignored.
                If uxQuotesListView.FocusedItem IsNot Nothing Then
                    ShowQuote(GetQuoteNumberFromKey(uxQuotesListView.FocusedItem.Name))
                End If
            Case kmsImportQuote
                ImportQuotes()
            Case kmsNewQuote
                ' A new quote opens with the type-selection default rather than a fixed quote
                ' type.
                ShowQuote(DefaultNewQuoteTypes.SelectType)
            Case kmsOrderStatus
                ShowOrderStatus(Me)
            Case kmsPrintQuote
                PrintSelectedQuotes()
            Case kmsTransmitOrder
                ExportQuotes()
            Case kmsUnlockQuote
                UnlockSelectedQuotes()
            ' These three constants all lead to CheckQuotes instead of separate actions.
            Case mc_EXBINOEXPORT, mc_EXBINOPRINT, mc_EXBINOTRANSFER
                CheckQuotes()
        End Select
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.uxTaskPaneExplorerBar_ItemClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub RefreshQuotesCollection()
        On Error GoTo ErrorHandler

        ' The filter that matches the nonUSA setting is saved before LoadQuotes reloads the
        ' collection.
        If m_settings.nonUSA Then
            m_quoteListFilter_NU.SaveFilter()
        Else
            m_quoteListFilter.SaveFilter()
        End If
        m_quotes.LoadQuotes()
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.RefreshQuotesCollection", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub FOpenQuotes_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        On Error GoTo ErrorHandler

        ' The window title is refreshed every time the form becomes active.
        UpdateWindowTitle()
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FOpenQuotes.Activated(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

End Class
