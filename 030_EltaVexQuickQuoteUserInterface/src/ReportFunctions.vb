' Builds quote reports and then exports them to PDF or prints them. CreateQuoteReport points the
' shared draw manager at the quote and constructs a PrintQuoteReportBuilder. It optionally
' collects de-duplicated warranty and protection texts from the quote's details, then writes the
' shared energy star logo setting and initializes the builder's data source with logos chosen from
' that setting and the UI culture. ExportToPdf picks a file path, normalizes the price choice and
' runs CreateQuoteReport under a progress form before exporting. PrintQuote and PrintQuotes gate
' on OKToPrintQuote, refresh custom drawings and hand the quote or quotes to FPrint, acting on an
' EPrintMethods value.
Imports CustomControls
Imports EltaVex.QuickQuote.CommonFunctions.ListFunctions
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.Reports
Imports System.Drawing.Printing
Imports QuickQuote.CommonMisc
Imports EltaVex.QuickQuote.ExceptionMessages

Public Module ReportFunctions
  ''' <summary>
  ''' Chooses which FPrint action PrintQuote and PrintQuotes take; a value outside these three
  ''' matches no Case, so FPrint is created and disposed without showing or printing anything.
  ''' </summary>
  Public Enum EPrintMethods
    ''' <summary>
    '''  Shows the print dialog window.
    ''' </summary>
    ShowDialog
    ''' <summary>
    ''' Shows the print preview window.
    ''' </summary>
    ShowPrintPreview
    ''' <summary>
    ''' Prints the default printer.
    ''' </summary>
    PrintDirectly
  End Enum

  Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

  ''' <summary>
  ''' Only details with an empty ItemNumber, an ItemType other than "Z" (any case) and not a mull
  ''' subline are asked for a warranty, from the special rules of the catalog indexed by the
  ''' detail's CatalogID. Duplicates are dropped case-insensitively, keeping the first spelling and
  ''' first-seen order: "Lifetime" then "LIFETIME" yields just "Lifetime".
  ''' </summary>
  Private Function AddWarrantyInfo(ByVal quote As Interfaces.OrderEngine.IQuote) As List(Of String)

    ' On error, a True from ErrMustStop re-runs the failing statement; otherwise ErrorIn is
    ' called, and if it returns, the function ends with its default result of Nothing.
    On Error GoTo L0

    'Loop thru the detials and get the warranty that should be printed on the report.
    Dim warrantyList As New List(Of String)
    ' Keys are the upper-cased texts and serve only as a seen-set; the list below keeps the output
    ' order.
    Dim uniqueWarrantys As New Dictionary(Of String, String)
    Dim warrantyID As Guid
    Dim warranty As String = String.Empty
    Dim customerId As String
    Dim reportText As String = String.Empty


    For Each d As Interfaces.OrderEngine.IDetail In quote.Details

      If String.IsNullOrEmpty(d.ItemNumber) AndAlso Not String.Equals(d.ItemType, "Z", StringComparison.OrdinalIgnoreCase) Then
        warrantyID = d.CatalogID
        If Not d.IsMullSubline Then

          ' The customer is looked up from each detail's own ParentQuote, not from the quote
          ' argument.
          customerId = UIManager.QuoteFunctions.GetCustomerID(d.ParentQuote)
          warranty = QQContainer.CatalogManager.Catalogs(warrantyID).SpecialRules.GetWarranty(d, customerId)
          If Not String.IsNullOrEmpty(warranty) Then

            Dim warrantyKey = UCase(warranty)

            If Not uniqueWarrantys.ContainsKey(warrantyKey) Then
              uniqueWarrantys.Add(warrantyKey, warranty)
              warrantyList.Add(warranty)
            End If

          End If

        End If

      End If

    Next

    ' Runs after de-duplication, so duplicates are judged on the names as the catalog returned
    ' them.
    WarrantyReportNames.TranslateOldWarrantyNamesToNew(warrantyList)
    Return warrantyList

L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("ReportFunctions.AddWarrantyInfo(quote)", New Object() {quote}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

  End Function

  ''' <summary>
  ''' Uses the same detail filter and case-insensitive de-duplication as AddWarrantyInfo, but asks
  ''' GetAppropriateProtection and does no name translation.
  ''' </summary>
  Private Function AddProtectionInfo(ByVal quote As Interfaces.OrderEngine.IQuote) As List(Of String)

    On Error GoTo L0

    'Loop thru the detials and get the protection levels that should be printed on the report.
    Dim uniqueProtectionLevels As New Dictionary(Of String, String)
    Dim protectionLevels As List(Of String) = New List(Of String)
    Dim warrantyCatalogID As Guid
    Dim protectionLevel As String = String.Empty
    Dim customerId As String
    Dim reportText As String = String.Empty


    For Each d As Interfaces.OrderEngine.IDetail In quote.Details

      If String.IsNullOrEmpty(d.ItemNumber) AndAlso Not String.Equals(d.ItemType, "Z", StringComparison.OrdinalIgnoreCase) Then
        warrantyCatalogID = d.CatalogID
        If Not d.IsMullSubline Then

          customerId = UIManager.QuoteFunctions.GetCustomerID(d.ParentQuote)
          protectionLevel = QQContainer.CatalogManager.Catalogs(warrantyCatalogID).SpecialRules.GetAppropriateProtection(d, customerId)
          If Not String.IsNullOrEmpty(protectionLevel) Then

            Dim protectionLevelKey = UCase(protectionLevel)

            If Not uniqueProtectionLevels.ContainsKey(protectionLevelKey) Then
              uniqueProtectionLevels.Add(protectionLevelKey, protectionLevel)
              protectionLevels.Add(protectionLevel)
            End If

          End If

        End If

      End If

    Next

    Return protectionLevels

L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("ReportFunctions.AddProtectionInfo(quote)", New Object() {quote}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

  End Function

  Public Function CreateQuoteReport(ByVal progressBarParentForm As Form, ByVal frmPrg As IProgressIndicator, ByVal quote As Interfaces.OrderEngine.IQuote, ByVal detailsToPrint As List(Of Interfaces.OrderEngine.IDetail), ByVal pictureScaleMeasurementType As PictureScaleMeasurementTypes, ByVal pictureScale As PictureScaleTypes, ByVal pricesToPrint As PriceDisplayTypes, ByVal printMullSubLines As Boolean, ByVal printMullSubPictures As Boolean, ByVal printMullSubPrices As Boolean, ByVal printAnyPictures As Boolean, ByVal printLineItemPrices As Boolean, ByVal printAsSummary As Boolean, ByVal printComponents As Boolean, ByVal suppressSizeInfo As Boolean, ByVal condenseSublineDescription As Boolean, ByVal printWarranty As Boolean, ByVal printPerformanceData As Boolean, ByVal printappropriateProtectiondata As Boolean, ByVal printBuilderAgreement As Boolean, ByVal paperKind As PaperKind, ByVal showTaxes As Boolean, ByVal pictureLocation As PictureLocationTypes) As PrintQuoteReportBuilder
    ' The draw manager stays set to this quote while the builder is constructed and the warranty
    ' and protection lookups run, and is cleared again only after them.
    QQContainer.BLDrawManager.Reset(quote)

    Dim rptBuilder As PrintQuoteReportBuilder = New PrintQuoteReportBuilder(progressBarParentForm, quote, detailsToPrint, pictureScaleMeasurementType, pictureScale, pricesToPrint, printMullSubLines, printMullSubPictures, printMullSubPrices, printAnyPictures, printLineItemPrices, printAsSummary, printComponents, suppressSizeInfo, condenseSublineDescription, printPerformanceData, printBuilderAgreement, paperKind, showTaxes, pictureLocation)
    ' Receives the same paperKind already given to the constructor.
    rptBuilder.SetPaperSize(paperKind)

    Dim warrantyList As New List(Of String)
    ' With the flag off, an empty list rather than Nothing reaches InitializeDataSource; the same
    ' holds for the protection list.
    If printWarranty Then
      warrantyList = AddWarrantyInfo(quote)
    End If

    Dim protectionList As New List(Of String)
    If printappropriateProtectiondata Then
      protectionList = AddProtectionInfo(quote)
    End If


    QQContainer.BLDrawManager.Reset(Nothing)

    ' the energy star logo is shown only when every detail belongs to one of these entities
    For Each detail As Interfaces.OrderEngine.IDetail In quote.Details
      ' The shared setting ends True only if every detail's Entity passes Can_Do against
      ' "DF,WW,UW,HE"; the first failing detail sets False and stops the loop. With no details,
      ' the loop never runs and the setting keeps whatever value it had before.
      If ComparisonFunctions.Can_Do("DF,WW,UW,HE", detail.Entity) Then
        QQContainer.Settings.ShowJWEnergyStarLogo = True

      Else
        QQContainer.Settings.ShowJWEnergyStarLogo = False
        Exit For
      End If
    Next

    ' Logo flag on and the UI culture name exactly equal to the French Canadian culture's name
    ' selects the French energy star resource; flag on with any other culture selects the default
    ' one; flag off passes Nothing.
    If QQContainer.Settings.ShowJWEnergyStarLogo = True AndAlso String.Equals(QQContainer.Settings.UICultureName, ConversionFunctions.FrenchCanadianCultureInfo.ToString) Then
      rptBuilder.InitializeDataSource(quote, frmPrg, My.Resources.I18nGeneral.EltaVexLogo, My.Resources.I18nGeneral.EltaVexPerfectFitLogo, warrantyList, protectionList, My.Resources.I18nGeneral.ES_Manufacturer_Windows_FR_CA)
      'Initialize data source with the PRILARIX French Canadian Logo
    ElseIf QQContainer.Settings.ShowJWEnergyStarLogo = True AndAlso Not String.Equals(QQContainer.Settings.UICultureName, ConversionFunctions.FrenchCanadianCultureInfo.ToString) Then
      rptBuilder.InitializeDataSource(quote, frmPrg, My.Resources.I18nGeneral.EltaVexLogo, My.Resources.I18nGeneral.EltaVexPerfectFitLogo, warrantyList, protectionList, My.Resources.I18nGeneral.ES_Manufacturer_Windows)
    Else
      rptBuilder.InitializeDataSource(quote, frmPrg, My.Resources.I18nGeneral.EltaVexLogo, My.Resources.I18nGeneral.EltaVexPerfectFitLogo, warrantyList, protectionList, Nothing)
    End If
    Return rptBuilder

  End Function

  ''' <summary>
  ''' Exports a quote to a pdf.
  ''' </summary>
  ''' <param name="parentForm">The parent quote.</param>
  ''' <param name="quote">The quote to export to pdf.</param>
  ''' <param name="detailsToPrint">The details to export.</param>
  ''' <param name="pricesToPrint">How the prices are displayed in the pdf.</param>
  ''' <param name="pdfFilePath">Optional: The complete path where you plan to save the pdf file. 
  ''' If value is Nothing, the resulting FullPath will be an auto-generated path in the application temp folder. 
  ''' If this parameter is defined, then the ownerForm parameter should also be defined if the effect of modal dialogs is desired before starting the pdf export.</param>
  ''' <param name="ownerForm">Optional: The owner form used to show the progress form.</param>
  ''' <returns>The full path of the export file.</returns>
  Public Function ExportToPdf(ByVal parentForm As Form, ByVal quote As Interfaces.OrderEngine.IQuote, ByVal detailsToPrint As List(Of Interfaces.OrderEngine.IDetail), ByVal pictureScaleMeasurementType As PictureScaleMeasurementTypes, ByVal pictureScale As PictureScaleTypes, ByVal pricesToPrint As PriceDisplayTypes, ByVal printMullSubPictures As Boolean, ByVal printMullSubPrices As Boolean, ByVal printAnyPictures As Boolean, ByVal printLineItemPrices As Boolean, ByVal printMullSubLines As Boolean, ByVal printAsSummary As Boolean, ByVal printComponents As Boolean, ByVal suppressSizeInfo As Boolean, ByVal condenseSublineDescription As Boolean, ByVal printWarranty As Boolean, ByVal printPerformanceData As Boolean, ByVal appropriateProtectiondata As Boolean, ByVal printBuildAgreement As Boolean, ByVal paperKind As PaperKind, ByVal showTaxes As Boolean, ByVal pictureLocation As PictureLocationTypes, Optional pdfFilePath As String = Nothing, Optional ownerForm As Form = Nothing) As String

    Dim pdfNamePath As String
    ' An explicit path is used as given; otherwise the quote number is upper-cased into the temp
    ' folder, so quote "q123" becomes "Q123.PDF" there.
    If Not String.IsNullOrEmpty(pdfFilePath) Then
      pdfNamePath = pdfFilePath
    Else
      pdfNamePath = System.IO.Path.Combine(QQContainer.Configuration.ApplicationTempFolder, UCase(quote.QuoteNumber) & ".PDF")
    End If
    Dim Print As PrintQuoteReportBuilder

    'defaults the pricestoprint to DISPLAY_NO_PRICES if nothing is passed in
    Select Case pricesToPrint
      ' The five named values pass through unchanged; any other value, such as an undefined
      ' integer cast to the enum, becomes DISPLAY_NO_PRICES.
      Case PriceDisplayTypes.DISPLAY_NO_PRICES
        ' pass
      Case PriceDisplayTypes.DISPLAY_ALL_PRICES
        ' pass
      Case PriceDisplayTypes.DISPLAY_LINE_ITEM_PRICES
        ' pass
      Case PriceDisplayTypes.DISPLAY_UNIT_BASED_PRICES
        ' pass
      Case PriceDisplayTypes.DISPLAY_ITEM_BASED_PRICES
        ' pass
      Case Else
        pricesToPrint = PriceDisplayTypes.DISPLAY_NO_PRICES
    End Select


    ' The progress form is owned by ownerForm, which may be Nothing, and is disposed after the
    ' export even if it throws; with no On Error here, exceptions reach the caller. The call
    ' passes the mull flags in CreateQuoteReport's order, which differs from this method's own
    ' parameter order, so keep them matched by name when either signature changes.
    Using frmPrg As New FProgress(ownerForm)
      'Show progress indicator

      Print = CreateQuoteReport(parentForm, frmPrg, quote, detailsToPrint, pictureScaleMeasurementType, pictureScale, pricesToPrint, printMullSubLines, printMullSubPictures, printMullSubPrices, printAnyPictures, printLineItemPrices, printAsSummary, printComponents, suppressSizeInfo, condenseSublineDescription, printWarranty, printPerformanceData, appropriateProtectiondata, printBuildAgreement, paperKind, showTaxes, pictureLocation)

      'Export the pdf.
      Print.ExportToPdf(pdfNamePath)

    End Using

    Return pdfNamePath

  End Function

  ''' <summary>
  ''' Refuses, after a dialog, only when the quote has no details, is not a service case, and is
  ''' either not a replacement order or has empty notes; a replacement order with notes but no
  ''' details still prints. If the error handler's ErrorIn returns, the result is the default False.
  ''' </summary>
  Public Function OKToPrintQuote(ByVal quote As Interfaces.OrderEngine.IQuote) As Boolean
    On Error GoTo L0
    If quote.Details.Count = 0 AndAlso Not quote.IsServiceCase _
    AndAlso (Not quote.IsReplacementOrder OrElse String.IsNullOrEmpty(quote.QuoteNotes.Notes)) Then
      CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nGeneral.ThisQuoteHasNoLineItemsAndWillNotBePrinted, MsgBoxStyle.OkOnly)
      Return False
    End If
    Return True

L0:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("ReportFunctions.OKToPrint(quote)", quote, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

  End Function

  ''' <summary>
  ''' Custom drawings are refreshed only after the OK check passes; FPrint is disposed by the Using
  ''' block whichever method is chosen.
  ''' </summary>
  Public Sub PrintQuote(ByVal ownerForm As Form, ByVal quote As Interfaces.OrderEngine.IQuote, ByVal printMethod As EPrintMethods)

    On Error GoTo L1

    If OKToPrintQuote(quote) Then
      UIManager.QuoteFunctions.RefreshCustomDrawingsForQuote(quote, True)

      Using print As New FPrint(quote, True)
        Select Case printMethod
          Case EPrintMethods.ShowDialog
            print.ShowDialog(ownerForm)
          Case EPrintMethods.PrintDirectly
            print.PrintCurrentReport()
          Case EPrintMethods.ShowPrintPreview
            print.ShowPrintPreview()
        End Select
      End Using


    End If

    Exit Sub

L1:
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("ReportFunctions.PrintQuote(ownerForm,quote,printMethod)", New Object() {ownerForm, quote, printMethod}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

  End Sub

  Public Sub PrintQuotes(ByVal ownerForm As Form, ByVal quotes As List(Of Interfaces.OrderEngine.IQuote), ByVal printMethod As EPrintMethods)

    'Save, flush and reload the details list before opening the print form, otherwise the print form opens a blank report (print preview)
    On Error GoTo L1

    ' Every quote is saved, flushed, reloaded and has its drawings refreshed before any print
    ' check runs.
    For Each quote As Interfaces.OrderEngine.IQuote In quotes
      'make sure the details are updated in the database
      quote.Save()
      quote.Details.Flush()
      quote.Details.Reload()
      UIManager.QuoteFunctions.RefreshCustomDrawingsForQuote(quote, True)
    Next

    ' Only the first quote is checked with OKToPrintQuote; a refusal there skips printing the
    ' whole list, and the other quotes are never checked.
    If quotes IsNot Nothing AndAlso quotes.Count > 0 AndAlso OKToPrintQuote(quotes(0)) Then
      Using print As New FPrint(quotes)
        Select Case printMethod
          Case EPrintMethods.ShowDialog
            print.ShowDialog(ownerForm)
          Case EPrintMethods.PrintDirectly
            print.PrintCurrentReport()
          Case EPrintMethods.ShowPrintPreview
            print.ShowPrintPreview()
        End Select
      End Using

    End If

    Exit Sub

' Unlike the other handlers in this module, this one never consults ErrMustStop, so the failing
' statement is not retried.
L1:
    HuntERR31.HuntERR31.ErrorIn("ReportFunctions.PrintQuotes(ownerForm,quotes,printMethod)", New Object() {ownerForm, quotes, printMethod}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

  End Sub


End Module
