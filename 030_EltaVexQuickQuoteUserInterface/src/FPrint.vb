' Drives a print dialog that turns one quote line, one whole quote, or a batch of quotes into
' printed reports, previews, PDF files on disk, or PDFs e-mailed to the sold-to customer. A
' constructor fixes the mode in m_quotes, m_quote, m_detailsToPrint and the flag fields.
' SetupControls then shapes the buttons for that mode and loads every option control from the
' container settings. The print, preview, export and e-mail handlers read those controls at click
' time and pass them in one long positional argument list to ReportFunctions, or to a
' PdfPrintSummaryReportBuilder for the batch summary. Combo box and checkbox handlers keep
' dependent controls in step, and the print and e-mail handlers close the form when they finish.
Imports System.Drawing.Printing
Imports System.IO
Imports NLog
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Reports
Imports EltaVex.QuickQuote.UIManager

Partial Friend Class FPrint
    Inherits Form
    ''' <summary>
    ''' Prefix of the batch summary PDF name. A timestamp in yy-MMM-dd hhmm form follows it; hh is
    ''' the 12-hour clock, so the name carries no AM/PM part.
    ''' </summary>
    Private Const kmsPrintSummaryFileName As String = "Summary"

    Private m_logger As Logger = LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' Quotes of a batch, set only by the list constructor and reordered there by Project. In the
    ''' other two modes it stays Nothing, so only code guarded by m_multipleQuotes reads it.
    ''' </summary>
    Private m_quotes As List(Of IQuote)
    ''' <summary>
    ''' The quote that the single-quote paths print, export and e-mail. In batch mode it is the
    ''' caller's first quote and only supplies the sold-to customer for e-mail and the title
    ''' wording.
    ''' </summary>
    Private m_quote As IQuote
    ''' <summary>
    ''' Lines handed to the report for m_quote: either one caller-chosen line, or the quote's lines
    ''' with sublines removed. Single-line code reads Item(0), which the single-line constructor
    ''' always fills.
    ''' </summary>
    Private m_detailsToPrint As List(Of IDetail)
    ''' <summary>
    ''' True only for the list constructor. Every action handler branches on it first and then
    ''' ignores m_detailsToPrint.
    ''' </summary>
    Private m_multipleQuotes As Boolean
    ''' <summary>
    ''' False only for the single-line constructor. It selects the QuoteNumber-index file name form
    ''' and decides which picture checkbox feeds CreateQuoteReport.
    ''' </summary>
    Private m_multipleDetails As Boolean
    ''' <summary>
    ''' Read by SetupControls to enable the preview button and to make preview the Enter key action.
    ''' It is forced False in batch mode and cleared after each preview.
    ''' </summary>
    Private m_previewActive As Boolean
    ''' <summary>
    ''' Passed unchanged to every report and export call. It is False only when a single line is
    ''' printed.
    ''' </summary>
    Private m_showTaxes As Boolean

    ''' <summary>
    ''' Private so that callers must go through a public constructor, and each of those sets the
    ''' mode fields before SetupControls reads them.
    ''' </summary>
    Private Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Single-line mode: the given line is wrapped in a one-item list whatever kind of line it is,
    ''' and taxes are hidden.
    ''' </summary>
    Public Sub New(quote As IQuote, detail As IDetail, previewButtonIsActive As Boolean)
        Me.New()

        m_quote = quote
        m_detailsToPrint = New List(Of IDetail)
        m_detailsToPrint.Add(detail)
        m_previewActive = previewButtonIsActive
        m_multipleQuotes = False
        m_multipleDetails = False
        m_showTaxes = False

        ' SetupControls must come after the fields above, because it branches on them and reads
        ' m_detailsToPrint.Item(0) in this mode.
        SetupControls()
    End Sub
    ''' <summary>
    ''' Whole-quote mode: every line whose IsMullSubline is False is printed, with taxes shown.
    ''' </summary>
    Public Sub New(quote As IQuote, previewButtonIsActive As Boolean)
        Me.New()

        m_quote = quote
        m_detailsToPrint = m_quote.Details.Where(Function(item) Not (item.IsMullSubline)).ToList
        m_previewActive = previewButtonIsActive
        m_multipleQuotes = False
        m_multipleDetails = True
        m_showTaxes = True

        SetupControls()
    End Sub
    ''' <summary>
    ''' Batch mode. An empty list makes quotes(0) throw, so callers must pass at least one quote.
    ''' </summary>
    Public Sub New(quotes As List(Of IQuote))
        Me.New()

        m_quotes = quotes
        ' SortQuotes replaces m_quotes with a new ordered list. quotes(0) on the next line still
        ' reads the caller's list, so m_quote is the caller's first quote, not the first by
        ' Project.
        SortQuotes()

        m_quote = quotes(0)
        ' This filter uses MullLineNumber = 0 rather than IsMullSubline. The batch handlers build
        ' their own per-quote line lists and do not use this one.
        m_detailsToPrint = m_quote.Details.Where(Function(item) (item.MullLineNumber = 0)).ToList
        m_previewActive = False
        m_multipleQuotes = True
        m_multipleDetails = True
        m_showTaxes = True

        SetupControls()
    End Sub
    ''' <summary>
    ''' Prints from the current control values without waiting for a button click. The progress form
    ''' is disposed before printing starts, and this form is closed afterwards.
    ''' </summary>
    Public Sub PrintCurrentReport()
        Dim rptResult As PrintQuoteReportBuilder = Nothing

        Using frmPrg As New FProgress(Nothing)
            rptResult = CreateQuoteReport(frmPrg, GetCurrentPaperKind())
        End Using
        rptResult.PrintReport()

        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds the report exactly as PrintCurrentReport does, but previews it and leaves the form
    ''' open.
    ''' </summary>
    Public Sub ShowPrintPreview()
        If Not Visible Then
            Me.Close()
        End If

        Dim paperKind As PaperKind
        Dim rptResult As PrintQuoteReportBuilder = Nothing

        paperKind = GetCurrentPaperKind()

        Using frmPrg As New FProgress(Nothing)
            rptResult = CreateQuoteReport(frmPrg, paperKind)
        End Using
        rptResult.PreviewReport()

        ' Clears the flag after a preview. SetupControls has already read it, so the preview
        ' button's Enabled state does not change here.
        m_previewActive = False
    End Sub
    ''' <summary>
    ''' CType of an empty selection gives Nothing, and .Value then throws. The same holds for the
    ''' scale type and picture location getters.
    ''' </summary>
    Private Function GetSelectedPictureScaleMeasurementType() As PictureScaleMeasurementTypes
        Return CType(uxPictureScaleMeasurementTypeComboBox.SelectedItem, EnumComboBoxItem(Of PictureScaleMeasurementTypes)).Value
    End Function
    Private Function GetSelectedPictureScaleType() As PictureScaleTypes
        Return CType(uxPictureScaleComboBox.SelectedItem, EnumComboBoxItem(Of PictureScaleTypes)).Value
    End Function
    ''' <summary>
    ''' Shortcut for the single-quote paths, bound to m_quote and m_detailsToPrint.
    ''' </summary>
    Private Function CreateQuoteReport(frmPrg As IProgressIndicator, paperKind As PaperKind) As PrintQuoteReportBuilder
        Return CreateQuoteReport(m_quote, m_detailsToPrint, frmPrg, paperKind)
    End Function
    ''' <summary>
    ''' Takes the quote and line list as parameters, so the batch print loop can reuse it once per
    ''' quote.
    ''' </summary>
    Private Function CreateQuoteReport(quote As IQuote, details As List(Of IDetail), frmPrg As IProgressIndicator, paperKind As PaperKind) As PrintQuoteReportBuilder
        Dim pictureLocationType As PictureLocationTypes = GetSelectedPictureLocationType()
        Dim includeLineItemPictures As Boolean

        ' Only when printing one line that is itself a subline does the line-item pictures box
        ' decide. Example: single-line mode, subline, line-item pictures checked, subline pictures
        ' unchecked gives True. Whole quotes, batches and non-subline single lines use the subline
        ' pictures box.
        If m_multipleDetails = False AndAlso details.Count > 0 AndAlso details.Item(0).IsMullSubline = True Then
            includeLineItemPictures = uxIncludeLineItemPicturesCheckBox.Checked
        Else
            includeLineItemPictures = uxIncludeMullSublinePicturesCheckBox.Checked
        End If
        ' Arguments are positional and must keep ReportFunctions.CreateQuoteReport's order. The
        ' line-item pictures box is passed again on its own, apart from includeLineItemPictures.
        Return ReportFunctions.CreateQuoteReport(GetProgressBarParentForm(), frmPrg, quote,
         details, GetSelectedPictureScaleMeasurementType(), GetSelectedPictureScaleType(), GetSelectedPriceDisplayType(),
                                                 uxIncludeMullSublinesCheckBox.Checked, includeLineItemPictures,
                                                 uxIncludeMullSublinePricesCheckBox.Checked, uxIncludeLineItemPicturesCheckBox.Checked,
                                                 uxIncludeLineItemPricesCheckBox.Checked, uxPrintInSummaryFormatCheckBox.Checked,
                                                 uxPrintComponentPricesCheckBox.Checked, uxSuppressSizeInfoCheckBox.Checked,
                                                 uxPrintSublineDifferencesOnlyCheckBox.Checked, uxPrintWarrantyCheckBox.Checked,
                                                 uxPrintPerformanceDataCheckBox.Checked, uxAppropriateProtectiondataCheckBox.Checked,
                                                 uxPrintBuilderAgreementCheckBox.Checked, paperKind, m_showTaxes, pictureLocationType)
    End Function
    ''' <summary>
    ''' Writes a PDF for e-mail and returns its path. A non-empty pdfFilePath is used as given;
    ''' otherwise a name is built in the application temp folder.
    ''' </summary>
    Private Function ExportReport(quote As IQuote, detailsToPrint As List(Of IDetail), Optional pdfFilePath As String = Nothing) As String
        Dim fileName As String = String.Empty
        Dim paperKind As PaperKind

        'Construct the pdf file name if the pdf file path is not provided
        If Not String.IsNullOrEmpty(pdfFilePath) Then
            fileName = pdfFilePath
        Else
            Dim reportFileName As String = String.Empty
            ' One line gives QuoteNumber-index.PDF. For example, quote 1042 with its third line
            ' gives 1042-2.PDF, because IndexOf counts from zero, and a line not found in
            ' quote.Details gives -1. Whole quotes give 1042.PDF.
            If Not m_multipleDetails Then
                Dim detail As IDetail = detailsToPrint.Item(0)
                Dim detailIndex As Integer = quote.Details.IndexOf(detail)
                reportFileName = String.Format("{0}-{1}.PDF", quote.QuoteNumber, detailIndex)
            Else
                reportFileName = String.Format("{0}.PDF", quote.QuoteNumber)
            End If
            fileName = Path.Combine(MyQuickQuoteContainerProperty.QQContainer.Configuration.ApplicationTempFolder, reportFileName)
        End If

        paperKind = GetCurrentPaperKind()

        ' The argument order here is that of ReportFunctions.ExportToPdf, not CreateQuoteReport,
        ' and the subline pictures box is passed directly. Keep every ExportToPdf call in this
        ' file in the same order.
        ReportFunctions.ExportToPdf(GetProgressBarParentForm(), quote, detailsToPrint,
                                    GetSelectedPictureScaleMeasurementType(), GetSelectedPictureScaleType(), GetSelectedPriceDisplayType(),
                                     uxIncludeMullSublinePicturesCheckBox.Checked,
                                     uxIncludeMullSublinePricesCheckBox.Checked, uxIncludeLineItemPicturesCheckBox.Checked,
                                     uxIncludeLineItemPricesCheckBox.Checked, uxIncludeMullSublinesCheckBox.Checked,
                                     uxPrintInSummaryFormatCheckBox.Checked, uxPrintComponentPricesCheckBox.Checked, uxSuppressSizeInfoCheckBox.Checked,
                                     uxPrintSublineDifferencesOnlyCheckBox.Checked, uxPrintWarrantyCheckBox.Checked, uxPrintPerformanceDataCheckBox.Checked,
                                     uxAppropriateProtectiondataCheckBox.Checked,
                                     uxPrintBuilderAgreementCheckBox.Checked, paperKind, m_showTaxes, GetSelectedPictureLocationType(), fileName, Me)
        Return fileName
    End Function

    ''' <summary>
    ''' Returns an empty string when the key is null or empty, when the customer list lacks the key,
    ''' or when the stored item is Nothing. Otherwise it returns whatever EMailAddress holds.
    ''' </summary>
    Private Function GetCustomerEmailAddress(customerKey As String) As String
        Dim custEmailAddress As String = String.Empty

        If Not String.IsNullOrEmpty(customerKey) Then
            Dim cust As ICustomer
            ' Looks the customer up again in the order engine's own list. The e-mail handler
            ' explains why the customer from the quote is not used.
            With MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Customers
                If .Contains(customerKey) = True Then
                    cust = .Item(customerKey)
                    If cust IsNot Nothing Then
                        custEmailAddress = cust.EMailAddress
                    End If
                End If
            End With
        End If
        Return custEmailAddress
    End Function

    ''' <summary>
    ''' DirectCast of an empty selection gives Nothing, which maps to PriceDisplay_Hide. This makes
    ''' it the only selection getter here that tolerates no selection.
    ''' </summary>
    Private Function GetSelectedPriceDisplayType() As PriceDisplayTypes
        Dim priceDisplayTypeItem = DirectCast(uxPriceDisplayComboBox.SelectedItem, EnumComboBoxItem(Of PriceDisplayTypes))
        If (priceDisplayTypeItem Is Nothing) Then
            Return PriceDisplayTypes.PriceDisplay_Hide
        End If
        Return priceDisplayTypeItem.Value
    End Function
    ''' <summary>
    ''' The progress UI's parent is this form while it is shown. When the form prints without being
    ''' shown, its ParentForm is used instead.
    ''' </summary>
    Private Function GetProgressBarParentForm() As Form
        If Visible Then
            Return Me
        End If

        Return Me.ParentForm
    End Function

    ''' <summary>
    ''' Rebuilds the scale list for the given unit system and preselects the saved scale.
    ''' SetupControls calls it, and so does the unit combo's change handler.
    ''' </summary>
    Private Sub PopulatePictureScaleTypes(selectedPictureScaleMeasurementType As PictureScaleMeasurementTypes)
        Dim items As ComboBox.ObjectCollection = uxPictureScaleComboBox.Items
        ' Clearing first makes repeated calls replace the list rather than append to it.
        items.Clear()

        ' Each branch adds Hide plus four scales in a fixed order, and the SelectedIndex values
        ' below depend on that order. Adding or moving an item means updating its index.
        Select Case selectedPictureScaleMeasurementType
            Case PictureScaleMeasurementTypes.PictureScaleMeasurement_English
                items.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.PictureScaleType_Hide))
                items.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.PictureScaleType_OneSixtyFourth))
                items.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.PictureScaleType_OneThirtySecond))
                items.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.PictureScaleType_OneSixteenth))
                items.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.PictureScaleType_OneEighth))
                ' The saved scale is read from settings, not from the previous selection, so
                ' switching units resets the choice. A saved English scale under Metric finds no
                ' case and falls to index 0 (Hide). A unit matching neither branch leaves the list
                ' empty with nothing selected.
                Select Case MyQuickQuoteContainerProperty.QQContainer.Settings.PictureScaleType
                    Case PictureScaleTypes.PictureScaleType_OneSixtyFourth
                        uxPictureScaleComboBox.SelectedIndex = 1
                    Case PictureScaleTypes.PictureScaleType_OneThirtySecond
                        uxPictureScaleComboBox.SelectedIndex = 2
                    Case PictureScaleTypes.PictureScaleType_OneSixteenth
                        uxPictureScaleComboBox.SelectedIndex = 3
                    Case PictureScaleTypes.PictureScaleType_OneEighth
                        uxPictureScaleComboBox.SelectedIndex = 4
                    Case Else
                        uxPictureScaleComboBox.SelectedIndex = 0
                End Select
            Case PictureScaleMeasurementTypes.PictureScaleMeasurement_Metric
                items.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.PictureScaleType_Hide))
                items.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.PictureScaleType_OneMillimeter))
                items.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.PictureScaleType_TwoMillimeters))
                items.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.PictureScaleType_ThreeMillimeters))
                items.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.PictureScaleType_FourMillimeters))
                Select Case MyQuickQuoteContainerProperty.QQContainer.Settings.PictureScaleType
                    Case PictureScaleTypes.PictureScaleType_OneMillimeter
                        uxPictureScaleComboBox.SelectedIndex = 1
                    Case PictureScaleTypes.PictureScaleType_TwoMillimeters
                        uxPictureScaleComboBox.SelectedIndex = 2
                    Case PictureScaleTypes.PictureScaleType_ThreeMillimeters
                        uxPictureScaleComboBox.SelectedIndex = 3
                    Case PictureScaleTypes.PictureScaleType_FourMillimeters
                        uxPictureScaleComboBox.SelectedIndex = 4
                    Case Else
                        uxPictureScaleComboBox.SelectedIndex = 0
                End Select
        End Select
        items = Nothing
    End Sub

    ''' <summary>
    ''' Shapes buttons and titles for the mode set by the constructor, then loads every option from
    ''' settings. It relies on the mode fields already being set.
    ''' </summary>
    Private Sub SetupControls()
        uxPrintPreviewButton.Enabled = m_previewActive
        ' Batch mode relabels the actions in the plural, hides preview and shows the summary
        ' options.
        If m_multipleQuotes Then
            uxOkButton.Text = My.Resources.I18nFPrint.PrintItems
            uxOkButton.Enabled = True
            uxOkButton.Visible = True
            uxExportPdfButton.Text = My.Resources.I18nFPrint.ExportPDFFiles
            uxEmailPdfButton.Text = My.Resources.I18nFPrint.EMailPDFFiles

            uxPrintPreviewButton.Enabled = False
            uxPrintPreviewButton.Visible = False
            uxSummaryOptionsGroupBox.Enabled = True
            uxSummaryOptionsGroupBox.Visible = True
            uxSummaryPdfCheckBox.Enabled = True
            uxSummaryPreviewCheckBox.Enabled = True
            Dim builderAgreement As Boolean = False
            Dim enableBuilderAgreement As Boolean = True
            ' The builder agreement box starts checked if any quote asks for it; the first True
            ' ends this loop. It stays enabled only if every quote allows it; the first False ends
            ' the next loop. Example: of three quotes only the second asks and the third forbids,
            ' giving Checked True and Enabled False.
            For Each quote As IQuote In m_quotes
                builderAgreement = FormFunctions.ShowPrintBuilderAgreement(quote)
                If builderAgreement = True Then
                    Exit For
                End If
            Next
            uxPrintBuilderAgreementCheckBox.Checked = builderAgreement
            For Each quote As IQuote In m_quotes
                enableBuilderAgreement = FormFunctions.EnablePrintBuilderAgreement(quote)
                If enableBuilderAgreement = False Then
                    Exit For
                End If
            Next
            uxPrintBuilderAgreementCheckBox.Enabled = enableBuilderAgreement
        ElseIf Not m_multipleDetails Then
            Dim detail As IDetail = m_detailsToPrint.Item(0)
            uxOkButton.Text = My.Resources.I18nFPrint.PrinTItem
            Me.Text = My.Resources.I18nFPrint.PrintLineItemWindowTitle
            uxIncludeLineItemPricesCheckBox.Enabled = False
            uxLineItemOptionsGroupBox.Enabled = False
            uxPrintInSummaryFormatCheckBox.Enabled = False
            ' This reads uxIncludeMullSublinesCheckBox before the settings block below assigns it,
            ' so it sees the box's designer state.
            If detail.IsMull AndAlso uxIncludeMullSublinesCheckBox.Checked = True Then
                uxIncludeMullSublinePicturesCheckBox.Enabled = True
            Else
                uxIncludeMullSublinePicturesCheckBox.Enabled = False
            End If
            uxIncludeMullSublinesCheckBox.Enabled = False
            uxIncludeLineItemPicturesCheckBox.Enabled = True
            ' For one line, the builder agreement default and whether the user may change it come
            ' from that line's catalog, not from the quote.
            uxPrintBuilderAgreementCheckBox.Checked = detail.Catalog.CatalogSettings.PrintEndNotes
            uxPrintBuilderAgreementCheckBox.Enabled = detail.Catalog.SpecialRules.EnablePrintingBuilderAgreement()
        Else
            uxOkButton.Text = My.Resources.I18nFPrint.PrintQuote
            Me.Text = My.Resources.I18nFPrint.PrintQuoteWindowTitle
            ' Replacement orders get order wording on the button and title. Other quotes keep the
            ' quote wording set just above.
            If m_quote IsNot Nothing Then
                If m_quote.IsReplacementOrder Then
                    uxOkButton.Text = My.Resources.I18nFPrint.PrintOrder
                    Me.Text = My.Resources.I18nFPrint.PrintOrderWindowTitle
                End If
                uxPrintBuilderAgreementCheckBox.Checked = FormFunctions.ShowPrintBuilderAgreement(m_quote)
                uxPrintBuilderAgreementCheckBox.Enabled = FormFunctions.EnablePrintBuilderAgreement(m_quote)
            End If
            uxIncludeLineItemPricesCheckBox.Enabled = True
            uxLineItemOptionsGroupBox.Enabled = True
            uxPrintInSummaryFormatCheckBox.Enabled = True
            uxIncludeMullSublinePicturesCheckBox.Enabled = True
            uxIncludeLineItemPicturesCheckBox.Enabled = True
            ' When preview is available, Enter triggers preview rather than print in this mode.
            If m_previewActive Then
                Me.AcceptButton = uxPrintPreviewButton
            End If
        End If
        ' With no installed printer, the print button is disabled and Enter goes to the preview
        ' button. This overrides any AcceptButton set above.
        If Not PrinterSettings.InstalledPrinters.Count > 0 Then
            uxOkButton.Enabled = False
            Me.AcceptButton = uxPrintPreviewButton
        End If

        Dim settingsPaperSize As PaperKind
        Dim settingsPictureLocationType As PictureLocationTypes = PictureLocationTypes.PictureLocation_Separate
        Dim settingsPriceOptions As PriceDisplayTypes = PriceDisplayTypes.PriceDisplay_KitOnly
        Dim settingsPictureScaleMeasurementType As PictureScaleMeasurementTypes = PictureScaleMeasurementTypes.PictureScaleMeasurement_English
        ' Checkbox values are set after the mode block. Assigning
        ' uxIncludeMullSublinesCheckBox.Checked raises CheckStateChanged when the value changes.
        ' Its handler then sets Enabled on the subline pictures, prices and differences boxes,
        ' replacing what the mode block set for the subline pictures box.
        With MyQuickQuoteContainerProperty.QQContainer.Settings
            ' A LineOptions value of zero checks line prices; any other value unchecks the box.
            uxIncludeLineItemPricesCheckBox.Checked = (.LineOptions = 0)
            uxPrintSublineDifferencesOnlyCheckBox.Checked = .CondenseMullSubItemDescription
            uxIncludeMullSublinesCheckBox.Checked = .MullSubs
            uxIncludeMullSublinePicturesCheckBox.Checked = .MullSubPictures
            uxIncludeMullSublinePricesCheckBox.Checked = .MullSubPrices
            uxIncludeLineItemPicturesCheckBox.Checked = .LineItemPictures
            uxPrintInSummaryFormatCheckBox.Checked = .PrintSummaryOnly
            uxPrintComponentPricesCheckBox.Checked = .PrintComponentPrices
            uxPrintPerformanceDataCheckBox.Checked = .PrintPerformanceData
            uxPrintWarrantyCheckBox.Checked = .PrintWarrantyInformation
            ' Always checked at start; unlike the boxes around it, no setting is read.
            uxAppropriateProtectiondataCheckBox.Checked = True
            settingsPictureLocationType = .PictureLocationType
            settingsPaperSize = .PaperSize
            settingsPriceOptions = CType(.PriceOptions, PriceDisplayTypes)
            settingsPictureScaleMeasurementType = .PictureScaleMeasurementType
        End With
        ' Each Populate call sets SelectedIndex, which raises that combo's SelectedIndexChanged
        ' handler. Through these handlers the paper warning label, the component prices box and
        ' the Enabled state of the scale combos are updated here.
        PopulatePaperSizeTypes(settingsPaperSize)
        PopulatePriceDisplayTypes(settingsPriceOptions)
        PopulatePictureLocationTypes(settingsPictureLocationType)
        PopulatePictureScaleMeasurementTypes(settingsPictureScaleMeasurementType)
        ' Fills the scale list straight from the saved unit. When the unit combo's handler has
        ' already filled it, this clears the list and adds the same items again.
        PopulatePictureScaleTypes(settingsPictureScaleMeasurementType)

    End Sub
    ''' <summary>
    ''' The saved PaperSize is read first but replaced whenever it differs from the selection, so
    ''' the result always equals the combo's selected paper kind. It throws when nothing is
    ''' selected.
    ''' </summary>
    Private Function GetCurrentPaperKind() As PaperKind
        Dim paperKind As PaperKind
        paperKind = MyQuickQuoteContainerProperty.QQContainer.Settings.PaperSize
        Dim selectedPaperKind As PaperKind = CType(uxPaperSizeComboBox.SelectedItem, EnumComboBoxItem(Of PaperKind)).Value
        If paperKind <> selectedPaperKind Then
            paperKind = selectedPaperKind
        End If
        Return paperKind
    End Function
#Region "Event Handlers"
    ''' <summary>
    ''' Subline sub-options can be changed only while sublines are included. Unchecking disables
    ''' them but keeps their checked values, and the report calls still read those values.
    ''' </summary>
    Private Sub uxIncludeMullSublinesCheckBox_CheckStateChanged(sender As Object, e As EventArgs) Handles uxIncludeMullSublinesCheckBox.CheckStateChanged
        Try
            If uxIncludeMullSublinesCheckBox.Checked Then
                uxIncludeMullSublinePicturesCheckBox.Enabled = True
                uxIncludeMullSublinePricesCheckBox.Enabled = True
                uxPrintSublineDifferencesOnlyCheckBox.Enabled = True
            Else
                uxIncludeMullSublinePicturesCheckBox.Enabled = False
                uxIncludeMullSublinePricesCheckBox.Enabled = False
                uxPrintSublineDifferencesOnlyCheckBox.Enabled = False
            End If
        Catch ex As Exception
            m_logger.ErrorException(String.Empty, ex)
            ExceptionFunctions.HandleException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' A failure is logged and reported through ExceptionFunctions, and the form stays open.
    ''' </summary>
    Private Sub uxPrintPreviewButton_Click(sender As Object, e As EventArgs) Handles uxPrintPreviewButton.Click
        Try
            ShowPrintPreview()
        Catch ex As Exception
            m_logger.ErrorException(String.Empty, ex)
            ExceptionFunctions.HandleException(ex, True)
        End Try
    End Sub

    Private Sub uxCancelButton_Click(sender As Object, e As EventArgs) Handles uxCancelButton.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' E-mails PDFs to the sold-to customer of m_quote, which in batch mode is the caller's first
    ''' quote. It sets DialogResult to OK on success or Abort on failure, and always closes the form
    ''' in Finally.
    ''' </summary>
    Private Sub uxEmailPdfButton_Click(sender As Object, e As EventArgs) Handles uxEmailPdfButton.Click
        Dim explicitlyIncludeKits As Boolean
        Dim explicitlyIncludeAddOns As Boolean
        Dim filePath As String = String.Empty

        Try
            Dim custEmailAddress As String
            Dim fileNames As List(Of String)
            Dim orderCt As Integer
            Dim quoteCt As Integer
            Dim priceDisplayType As PriceDisplayTypes


            Me.Cursor = Cursors.WaitCursor

            'Retreive the customer to get the email address. We do it this way because quote search returns a customer object
            'that is limited. The object's email address is empty.
            custEmailAddress = GetCustomerEmailAddress(m_quote.SoldTo.Key)

            If (m_multipleQuotes = True) Then
                fileNames = New List(Of String)
                priceDisplayType = GetSelectedPriceDisplayType()
                ' The price display decides which parts the summary includes explicitly.
                ' SurchargeOnly gives add-ons only, KitOnly gives kits only, and DifferenceOnly
                ' and NoPrice give both. Hide or any other value gives neither. The export and
                ' print handlers repeat this mapping, so all three must be changed together.
                Select Case priceDisplayType
                    Case PriceDisplayTypes.PriceDisplay_SurchargeOnly
                        explicitlyIncludeKits = False
                        explicitlyIncludeAddOns = True
                    Case PriceDisplayTypes.PriceDisplay_DifferenceOnly
                        explicitlyIncludeKits = True
                        explicitlyIncludeAddOns = True
                    Case PriceDisplayTypes.PriceDisplay_KitOnly
                        explicitlyIncludeKits = True
                        explicitlyIncludeAddOns = False
                    Case PriceDisplayTypes.PriceDisplay_NoPrice
                        explicitlyIncludeKits = True
                        explicitlyIncludeAddOns = True
                    Case Else
                        explicitlyIncludeKits = False
                        explicitlyIncludeAddOns = False
                End Select

                orderCt = 0
                quoteCt = 0
                ' Each quote's PDF goes to the application temp folder as QuoteNumber.PDF and
                ' holds its non-subline lines. The quote and order counts feed the subject choice
                ' below, and a quote may add to both counts or to neither.
                For Each quote As IQuote In m_quotes
                    Dim details As List(Of IDetail)
                    details = quote.Details.Where(Function(item) item.IsMullSubline = False).ToList
                    filePath = Path.Combine(MyQuickQuoteContainerProperty.QQContainer.Configuration.ApplicationTempFolder, quote.QuoteNumber & ".PDF")
                    fileNames.Add(ExportReport(quote, details, filePath))

                    If (quote.IsOrder) Then
                        orderCt += 1
                    End If

                    If (quote.IsQuote) Then
                        quoteCt += 1
                    End If

                Next

                'append the summary report
                Dim summaryReportBuilder As PdfPrintSummaryReportBuilder
                summaryReportBuilder = New PdfPrintSummaryReportBuilder
                ' The builder is always created but is filled only when either summary box is
                ' checked. The export and preview calls below run only under those same boxes.
                If uxSummaryPdfCheckBox.Checked OrElse uxSummaryPreviewCheckBox.Checked Then
                    summaryReportBuilder.InitializeDataSource(m_quotes, explicitlyIncludeKits, explicitlyIncludeAddOns)
                End If

                If uxSummaryPdfCheckBox.Checked Then
                    ' The summary goes to the export folder, not the temp folder, and it is not
                    ' attached to the e-mail.
                    filePath = Path.Combine(MyQuickQuoteContainerProperty.QQContainer.Settings.ExportFolder, String.Format("{0}{1}.PDF", kmsPrintSummaryFileName, Now.ToString("yy-MMM-dd hhmm")))
                    summaryReportBuilder.ExportToPdf(filePath)
                End If

                If uxSummaryPreviewCheckBox.Checked Then
                    summaryReportBuilder.PreviewReport()
                End If

                Dim projectNames As String
                projectNames = String.Empty
                ' The subject suffix joins the quote numbers in Project order, for example "1042,
                ' 1057".
                Dim quoteNumbers() As String = (From item As IQuote In m_quotes Select item.QuoteNumber).ToArray
                projectNames = Join(quoteNumbers, ", ")

                ' Subject choice: when all items are quotes, ReYourQuote is used; when all are
                ' orders, ReYourOrder. A mix, such as three items with two quotes and one order,
                ' fails both equality tests and also gets ReYourOrder. Each test that passes sends
                ' its own mail with the same attachments.
                If m_quotes.Count > 0 AndAlso m_quotes.Count = quoteCt Then
                    EmailFunctions.SendEmail(custEmailAddress, My.Resources.I18nFPrint.ReYourQuote & projectNames, fileNames)
                End If
                If m_quotes.Count > 0 AndAlso m_quotes.Count = orderCt Then
                    EmailFunctions.SendEmail(custEmailAddress, My.Resources.I18nFPrint.ReYourOrder & projectNames, fileNames)
                End If
                If m_quotes.Count > 0 AndAlso m_quotes.Count <> orderCt AndAlso m_quotes.Count <> quoteCt Then
                    EmailFunctions.SendEmail(custEmailAddress, My.Resources.I18nFPrint.ReYourOrder & projectNames, fileNames)
                End If

                ' The per-quote PDFs are removed only after sending returns. If sending throws,
                ' they stay in the application temp folder. The summary PDF is always left in the
                ' export folder.
                For Each fileName As String In fileNames
                    File.Delete(fileName)
                Next


            Else

                ' Single-quote path: ExportReport builds the temp file name. An item that is
                ' neither a quote nor an order is sent with the order subject.
                Dim fileName As String
                fileName = ExportReport(m_quote, m_detailsToPrint)
                If (m_quote.IsQuote) Then
                    EmailFunctions.SendEmail(custEmailAddress, My.Resources.I18nFPrint.ReYourQuote & m_quote.QuoteNumber, fileName)
                ElseIf (m_quote.IsOrder) Then
                    EmailFunctions.SendEmail(custEmailAddress, My.Resources.I18nFPrint.ReYourOrder & m_quote.QuoteNumber, fileName)
                Else
                    EmailFunctions.SendEmail(custEmailAddress, My.Resources.I18nFPrint.ReYourOrder & m_quote.QuoteNumber, fileName)
                End If

                File.Delete(fileName)
            End If

            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            ' filePath holds the last path assigned before the failure: a per-quote temp file, or
            ' the summary file when the summary was being exported.
            m_logger.ErrorException("filePath=" & filePath, ex)
            ExceptionFunctions.HandleException(ex, True)
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        Finally
            Me.Cursor = Cursors.Default
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Writes PDFs to disk. Batch mode writes the optional summary and one file per quote straight
    ''' into the export folder without a prompt. Single mode asks the user where to save.
    ''' </summary>
    Private Sub uxExportPdfButton_Click(sender As Object, e As EventArgs) Handles uxExportPdfButton.Click
        Dim explicitlyIncludeKits As Boolean
        Dim explicitlyIncludeAddOns As Boolean
        Dim filePath As String = String.Empty
        ' Read once, so every file in a batch uses the same paper kind.
        Dim paperKind As PaperKind = GetCurrentPaperKind()

        Try
            Me.Cursor = Cursors.WaitCursor

            If (m_multipleQuotes = True) Then
                Dim priceDisplayType As PriceDisplayTypes
                priceDisplayType = GetSelectedPriceDisplayType()
                Select Case priceDisplayType
                    Case PriceDisplayTypes.PriceDisplay_SurchargeOnly
                        explicitlyIncludeKits = False
                        explicitlyIncludeAddOns = True
                    Case PriceDisplayTypes.PriceDisplay_DifferenceOnly
                        explicitlyIncludeKits = True
                        explicitlyIncludeAddOns = True
                    Case PriceDisplayTypes.PriceDisplay_KitOnly
                        explicitlyIncludeKits = True
                        explicitlyIncludeAddOns = False
                    Case PriceDisplayTypes.PriceDisplay_NoPrice
                        explicitlyIncludeKits = True
                        explicitlyIncludeAddOns = True
                    Case Else
                        explicitlyIncludeKits = False
                        explicitlyIncludeAddOns = False
                End Select

                'append the summary report
                Dim summaryReportBuilder As PdfPrintSummaryReportBuilder
                summaryReportBuilder = New PdfPrintSummaryReportBuilder
                If uxSummaryPdfCheckBox.Checked OrElse uxSummaryPreviewCheckBox.Checked Then
                    summaryReportBuilder.InitializeDataSource(m_quotes, explicitlyIncludeKits, explicitlyIncludeAddOns)
                End If

                If uxSummaryPdfCheckBox.Checked Then
                    filePath = Path.Combine(MyQuickQuoteContainerProperty.QQContainer.Settings.ExportFolder, String.Format("{0}{1}.PDF", kmsPrintSummaryFileName, Now.ToString("yy-MMM-dd hhmm")))
                    summaryReportBuilder.ExportToPdf(filePath)
                End If

                If uxSummaryPreviewCheckBox.Checked Then
                    summaryReportBuilder.PreviewReport()
                End If

                ' Unlike ExportReport, this passes Nothing as the progress parent. It reuses the
                ' price display read above, so a change during the loop has no effect.
                For Each quote In m_quotes
                    filePath = Path.Combine(MyQuickQuoteContainerProperty.QQContainer.Settings.ExportFolder, quote.QuoteNumber & ".PDF")
                    Dim details As List(Of IDetail)
                    details = quote.Details.Where(Function(item) item.IsMullSubline = False).ToList
                    ReportFunctions.ExportToPdf(Nothing, quote, details,
                                                GetSelectedPictureScaleMeasurementType(), GetSelectedPictureScaleType(), priceDisplayType,
                                                uxIncludeMullSublinePicturesCheckBox.Checked,
                                                uxIncludeMullSublinePricesCheckBox.Checked, uxIncludeLineItemPicturesCheckBox.Checked,
                                                uxIncludeLineItemPricesCheckBox.Checked, uxIncludeMullSublinesCheckBox.Checked,
                                                uxPrintInSummaryFormatCheckBox.Checked, uxPrintComponentPricesCheckBox.Checked, uxSuppressSizeInfoCheckBox.Checked,
                                                uxPrintSublineDifferencesOnlyCheckBox.Checked, uxPrintWarrantyCheckBox.Checked, uxPrintPerformanceDataCheckBox.Checked,
                                                uxAppropriateProtectiondataCheckBox.Checked,
                                                uxPrintBuilderAgreementCheckBox.Checked, paperKind, m_showTaxes, GetSelectedPictureLocationType(), filePath, Me)
                Next

                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()

            Else
                Dim quoteName As String
                quoteName = String.Empty

                'Construct the pdf file name
                If m_multipleDetails Then
                    quoteName = String.Format("{0}.PDF", m_quote.QuoteNumber)
                Else
                    Dim detail As IDetail = m_detailsToPrint.Item(0)
                    Dim detailIndex As Integer = m_quote.Details.IndexOf(detail)
                    quoteName = String.Format("{0}-{1}.PDF", m_quote.QuoteNumber, detailIndex)
                End If
                filePath = Path.Combine(MyQuickQuoteContainerProperty.QQContainer.Settings.ExportFolder, quoteName)

                'prompt user for a file name and file location
                Using dlgsave As SaveFileDialog = New SaveFileDialog
                    dlgsave.Title = My.Resources.I18nFPrint.SaveReportAsPDF
                    dlgsave.InitialDirectory = MyQuickQuoteContainerProperty.QQContainer.Settings.ExportFolder
                    dlgsave.FileName = filePath
                    dlgsave.Filter = My.Resources.I18nFPrint.PdfFilter
                    dlgsave.OverwritePrompt = True
                    ' Cancelling empties the path, so nothing is written, DialogResult is not set
                    ' and the form stays open.
                    If dlgsave.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then
                        filePath = String.Empty
                    Else
                        'Get the file location
                        filePath = dlgsave.FileName
                    End If

                End Using

                'file path could be empty if the user cancelled the save file dialog
                If String.IsNullOrEmpty(filePath) = False Then
                    ReportFunctions.ExportToPdf(Nothing, m_quote, m_detailsToPrint,
                                                GetSelectedPictureScaleMeasurementType(), GetSelectedPictureScaleType(), GetSelectedPriceDisplayType(),
                                                uxIncludeMullSublinePicturesCheckBox.Checked,
                                                uxIncludeMullSublinePricesCheckBox.Checked, uxIncludeLineItemPicturesCheckBox.Checked,
                                                uxIncludeLineItemPricesCheckBox.Checked, uxIncludeMullSublinesCheckBox.Checked,
                                                uxPrintInSummaryFormatCheckBox.Checked, uxPrintComponentPricesCheckBox.Checked, uxSuppressSizeInfoCheckBox.Checked,
                                                uxPrintSublineDifferencesOnlyCheckBox.Checked, uxPrintWarrantyCheckBox.Checked, uxPrintPerformanceDataCheckBox.Checked,
                                                uxAppropriateProtectiondataCheckBox.Checked,
                                                uxPrintBuilderAgreementCheckBox.Checked, paperKind, m_showTaxes, GetSelectedPictureLocationType(), filePath, Me)
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            End If

        Catch ex As Exception
            ' Unlike the print and e-mail handlers, a failure here leaves the form open and
            ' DialogResult unchanged, so the user can try again.
            m_logger.ErrorException("filePath=" & filePath, ex)
            ExceptionFunctions.HandleException(ex, True)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Prints. Batch mode handles the optional summary and then prints one report per quote; single
    ''' mode prints one report for m_quote. The form closes in Finally either way.
    ''' </summary>
    Private Sub uxOkButton_Click(sender As Object, e As EventArgs) Handles uxOkButton.Click
        Dim filePath As String = String.Empty
        Dim explicitlyIncludeAddOns As Boolean
        Dim explicitlyIncludeKits As Boolean

        Try
            Me.Cursor = Cursors.WaitCursor
            If (m_multipleQuotes = True) Then
                Dim priceDisplayType As PriceDisplayTypes
                priceDisplayType = GetSelectedPriceDisplayType()
                Select Case priceDisplayType
                    Case PriceDisplayTypes.PriceDisplay_SurchargeOnly
                        explicitlyIncludeKits = False
                        explicitlyIncludeAddOns = True
                    Case PriceDisplayTypes.PriceDisplay_DifferenceOnly
                        explicitlyIncludeKits = True
                        explicitlyIncludeAddOns = True
                    Case PriceDisplayTypes.PriceDisplay_KitOnly
                        explicitlyIncludeKits = True
                        explicitlyIncludeAddOns = False
                    Case PriceDisplayTypes.PriceDisplay_NoPrice
                        explicitlyIncludeKits = True
                        explicitlyIncludeAddOns = True
                    Case Else
                        explicitlyIncludeKits = False
                        explicitlyIncludeAddOns = False
                End Select

                'append the summary report
                Dim summaryReportBuilder As PdfPrintSummaryReportBuilder
                summaryReportBuilder = New PdfPrintSummaryReportBuilder
                If uxSummaryPdfCheckBox.Checked OrElse uxSummaryPreviewCheckBox.Checked Then
                    summaryReportBuilder.InitializeDataSource(m_quotes, explicitlyIncludeKits, explicitlyIncludeAddOns)
                End If

                If uxSummaryPdfCheckBox.Checked Then
                    filePath = MyQuickQuoteContainerProperty.QQContainer.Settings.ExportFolder
                    summaryReportBuilder.ExportToPdf(Path.Combine(filePath, String.Format("{0}{1}.PDF", kmsPrintSummaryFileName, Now.ToString("yy-MMM-dd hhmm"))))
                End If

                If uxSummaryPreviewCheckBox.Checked Then
                    summaryReportBuilder.PreviewReport()
                End If
                ' All reports are built before any is printed. Each one gets its own progress
                ' form, which is disposed right after that report is created.
                Dim reports As List(Of PrintQuoteReportBuilder)
                reports = New List(Of PrintQuoteReportBuilder)
                For Each quote In m_quotes
                    Dim details As List(Of IDetail)
                    details = quote.Details.Where(Function(item) item.IsMullSubline = False).ToList
                    Dim paperKind As PaperKind

                    paperKind = GetCurrentPaperKind()

                    Using frmPrg As New FProgress(Nothing)
                        reports.Add(CreateQuoteReport(quote, details, frmPrg, paperKind))
                    End Using
                Next

                Dim prtSetup As PrinterSettings = Nothing

                If reports.Count > 0 Then
                    For Each rptResult As PrintQuoteReportBuilder In reports
                        rptResult.PrintReport(prtSetup)
                    Next
                    reports.Clear()
                    ' Return inside Try still runs Finally, so the form also closes on this path.
                    Return
                End If
            Else
                Dim rptResult As PrintQuoteReportBuilder = Nothing
                Dim paperKind As PaperKind

                paperKind = GetCurrentPaperKind()

                ' Here the progress form is given this form and stays alive through printing,
                ' unlike in the batch loop and PrintCurrentReport.
                Using frmPrg As New FProgress(Me)
                    rptResult = CreateQuoteReport(frmPrg, paperKind)
                    rptResult.PrintReport()
                End Using
            End If

        Catch ex As Exception
            m_logger.ErrorException("filePath=" & filePath, ex)
            Me.Cursor = Cursors.Default
            ExceptionFunctions.HandleException(ex, True)
        Finally
            Me.Cursor = Cursors.Default
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Maps the close reason to DialogResult. Closing by the user gives Cancel, and any other
    ''' reason, such as the owner or application closing, gives OK. It runs during closing, so its
    ''' value replaces any DialogResult assigned before Close.
    ''' </summary>
    Private Sub FPrint_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' LINQ Order By is a stable sort, so quotes with equal Project keep the caller's relative
    ''' order. The result is a new list; the caller's list is not reordered.
    ''' </summary>
    Private Sub SortQuotes()
        m_quotes = (From item As IQuote In m_quotes Order By item.Project).ToList
    End Sub

    ''' <summary>
    ''' Changing units rebuilds the scale list and resets its selection to the saved scale, or to
    ''' Hide when that scale belongs to the other unit system.
    ''' </summary>
    Private Sub uxPictureScaleMeasurementTypeComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxPictureScaleMeasurementTypeComboBox.SelectedIndexChanged
        Try
            PopulatePictureScaleTypes(GetSelectedPictureScaleMeasurementType())
        Catch ex As Exception
            m_logger.ErrorException(String.Empty, ex)
            ExceptionFunctions.HandleException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Only A4 and Letter are offered. Any saved size other than A4, including sizes not in the
    ''' list, selects Letter.
    ''' </summary>
    Private Sub PopulatePaperSizeTypes(selectedPapersize As PaperKind)
        Dim items As ComboBox.ObjectCollection = uxPaperSizeComboBox.Items
        items.Clear()

        items.Add(New EnumComboBoxItem(Of PaperKind)(PaperKind.A4))
        items.Add(New EnumComboBoxItem(Of PaperKind)(PaperKind.Letter))
        Select Case selectedPapersize
            Case PaperKind.A4
                uxPaperSizeComboBox.SelectedIndex = 0
            Case Else
                uxPaperSizeComboBox.SelectedIndex = 1
        End Select

        items = Nothing
    End Sub
    ''' <summary>
    ''' Returns the selected paper kind like GetCurrentPaperKind, without reading settings; it
    ''' throws when nothing is selected.
    ''' </summary>
    Private Function GetPaperSize() As PaperKind
        Return CType(uxPaperSizeComboBox.SelectedItem, EnumComboBoxItem(Of PaperKind)).Value
    End Function
    ''' <summary>
    ''' Warns when the chosen size differs from the default printer's default paper. The check is a
    ''' case-insensitive comparison of the item's ToString with the PaperKind name, so the warning
    ''' clears only when those texts are equal.
    ''' </summary>
    Private Sub uxPaperSizeComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxPaperSizeComboBox.SelectedIndexChanged
        Try
            Dim printerNativePaperType As String
            Dim printDoc As PrinterSettings = New PrinterSettings
            printerNativePaperType = printDoc.DefaultPageSettings.PaperSize.Kind.ToString

            Dim selectedPaperType As String = uxPaperSizeComboBox.SelectedItem.ToString
            If Not selectedPaperType.Equals(printerNativePaperType, StringComparison.OrdinalIgnoreCase) Then
                uxPrinterPaperTypeMismatchWarnLabel.Text = My.Resources.I18nFPrint.WarningPrinterPaperTypeMismatch
            Else
                uxPrinterPaperTypeMismatchWarnLabel.Text = String.Empty
            End If
        Catch ex As Exception
            m_logger.ErrorException(String.Empty, ex)
            ExceptionFunctions.HandleException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Items are added in a fixed order, and the SelectedIndex mapping below follows it. KitOnly
    ''' and any unmatched value select index 0.
    ''' </summary>
    Private Sub PopulatePriceDisplayTypes(selectedPriceDisplayType As PriceDisplayTypes)
        Dim items As ComboBox.ObjectCollection = uxPriceDisplayComboBox.Items
        items.Clear()

        items.Add(New EnumComboBoxItem(Of PriceDisplayTypes)(PriceDisplayTypes.PriceDisplay_KitOnly))
        items.Add(New EnumComboBoxItem(Of PriceDisplayTypes)(PriceDisplayTypes.PriceDisplay_NoPrice))
        items.Add(New EnumComboBoxItem(Of PriceDisplayTypes)(PriceDisplayTypes.PriceDisplay_SurchargeOnly))
        items.Add(New EnumComboBoxItem(Of PriceDisplayTypes)(PriceDisplayTypes.PriceDisplay_DifferenceOnly))
        items.Add(New EnumComboBoxItem(Of PriceDisplayTypes)(PriceDisplayTypes.PriceDisplay_Hide))
        items = Nothing

        Select Case selectedPriceDisplayType
            Case PriceDisplayTypes.PriceDisplay_NoPrice
                uxPriceDisplayComboBox.SelectedIndex = 1
            Case PriceDisplayTypes.PriceDisplay_SurchargeOnly
                uxPriceDisplayComboBox.SelectedIndex = 2
            Case PriceDisplayTypes.PriceDisplay_DifferenceOnly
                uxPriceDisplayComboBox.SelectedIndex = 3
            Case PriceDisplayTypes.PriceDisplay_Hide
                uxPriceDisplayComboBox.SelectedIndex = 4
            Case Else
                uxPriceDisplayComboBox.SelectedIndex = 0
        End Select
    End Sub

    ''' <summary>
    ''' Two locations are offered. Anything other than Integrated selects Separate at index 0.
    ''' </summary>
    Private Sub PopulatePictureLocationTypes(selectedPictureLocationType As PictureLocationTypes)
        Dim items As ComboBox.ObjectCollection = uxPictureLocationComboBox.Items
        items.Clear()

        items.Add(New EnumComboBoxItem(Of PictureLocationTypes)(PictureLocationTypes.PictureLocation_Separate))
        items.Add(New EnumComboBoxItem(Of PictureLocationTypes)(PictureLocationTypes.PictureLocation_Integrated))
        items = Nothing

        Select Case selectedPictureLocationType
            Case PictureLocationTypes.PictureLocation_Integrated
                uxPictureLocationComboBox.SelectedIndex = 1
            Case Else
                uxPictureLocationComboBox.SelectedIndex = 0
        End Select
    End Sub
    ''' <summary>
    ''' Throws when nothing is selected. CreateQuoteReport and the export calls read it unguarded.
    ''' </summary>
    Private Function GetSelectedPictureLocationType() As PictureLocationTypes
        Return CType(uxPictureLocationComboBox.SelectedItem, EnumComboBoxItem(Of PictureLocationTypes)).Value
    End Function

    ''' <summary>
    ''' Adds items without clearing, so each call appends two more. SetupControls is its only
    ''' caller. A unit matching neither case leaves nothing selected.
    ''' </summary>
    Private Sub PopulatePictureScaleMeasurementTypes(selectedPictureScaleMeasurementType As PictureScaleMeasurementTypes)
        Dim items As ComboBox.ObjectCollection = uxPictureScaleMeasurementTypeComboBox.Items
        items.Add(New EnumComboBoxItem(Of PictureScaleMeasurementTypes)(PictureScaleMeasurementTypes.PictureScaleMeasurement_English))
        items.Add(New EnumComboBoxItem(Of PictureScaleMeasurementTypes)(PictureScaleMeasurementTypes.PictureScaleMeasurement_Metric))
        items = Nothing

        Select Case selectedPictureScaleMeasurementType
            Case PictureScaleMeasurementTypes.PictureScaleMeasurement_English
                uxPictureScaleMeasurementTypeComboBox.SelectedIndex = 0
            Case PictureScaleMeasurementTypes.PictureScaleMeasurement_Metric
                uxPictureScaleMeasurementTypeComboBox.SelectedIndex = 1
        End Select

    End Sub

    ''' <summary>
    ''' Integrated pictures disable both scale combos, but their values are still read and passed to
    ''' the reports. A location matching neither case leaves their Enabled state unchanged.
    ''' </summary>
    Private Sub uxPictureLocationComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxPictureLocationComboBox.SelectedIndexChanged
        Try
            Dim pictureLocationType As PictureLocationTypes = GetSelectedPictureLocationType()
            Select Case pictureLocationType
                Case PictureLocationTypes.PictureLocation_Integrated
                    uxPictureScaleMeasurementTypeComboBox.Enabled = False
                    uxPictureScaleComboBox.Enabled = False
                Case PictureLocationTypes.PictureLocation_Separate
                    uxPictureScaleMeasurementTypeComboBox.Enabled = True
                    uxPictureScaleComboBox.Enabled = True
            End Select
        Catch ex As Exception
            m_logger.ErrorException(String.Empty, ex)
            ExceptionFunctions.HandleException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Choosing Hide unchecks and disables component prices. Choosing another option enables the
    ''' box again but does not restore its earlier check.
    ''' </summary>
    Private Sub uxPriceDisplayComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxPriceDisplayComboBox.SelectedIndexChanged
        Try
            'Disable the include components checkbox when the price option is "Hide".
            Dim priceDisplayType As PriceDisplayTypes = GetSelectedPriceDisplayType()
            Select Case priceDisplayType
                Case PriceDisplayTypes.PriceDisplay_Hide
                    uxPrintComponentPricesCheckBox.CheckState = CheckState.Unchecked
                    uxPrintComponentPricesCheckBox.Enabled = False
                Case Else
                    uxPrintComponentPricesCheckBox.Enabled = True
            End Select
        Catch ex As Exception
            m_logger.ErrorException(String.Empty, ex)
            ExceptionFunctions.HandleException(ex, True)
        End Try
    End Sub

#End Region


End Class
