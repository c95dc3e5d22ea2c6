' Builds a tilde-separated order text from one quote and delivers it at the end of the export.
' StartExport creates the shared StringBuilder, and StartQuote fills it: one "H" header record,
' then "C" records for mulled details and "D" records for other details, all read straight from
' the quote. EndExport writes that text to a temp file named after the quote number and uploads it
' with FtpToEltaVex. If the upload succeeds and the Talmelio flag is set, the user is offered a
' local copy; then every ETX file in EtxFileNames goes to the order entry web service. StartExport
' and StartQuote must run before EndExport, because EndExport reads the builder and quote number
' they set.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Collections.Generic
Imports EltaVex.QuickQuote.Interfaces.CustomExport
Imports EltaVex.QuickQuote.Interfaces
Imports System.Text
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.QuoteExport
Imports Microsoft.VisualBasic
Imports System.Collections.Specialized
Imports System.Windows.Forms
Imports CustomControls.TaskDialog

''' <summary>
''' WARNING:  This export doesn't use the EndLineItem method
''' </summary>
''' <remarks></remarks>
Public Class ExportProvider
    Implements IExportProvider

    ''' <summary>
    ''' Records web service failures in SendToJW.
    ''' </summary>
    Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger

#Region " Declarations "

    ''' <summary>
    ''' EndExport reads every path in this list, so it has to be assigned before EndExport runs.
    ''' </summary>
    Public Property EtxFileNames As List(Of String) Implements IExportProvider.EtxFileNames
        Get
            Return m_etxFileNames
        End Get
        Set(value As List(Of String))
            m_etxFileNames = value
        End Set
    End Property

    Private m_etxFileNames As List(Of String)
    ''' <summary>
    ''' Created in StartExport and filled in StartQuote. Both the FTP upload and the saved copy are
    ''' written from this one builder, so they carry identical text.
    ''' </summary>
    Private m_bldr As StringBuilder
    ''' <summary>
    ''' Set in StartQuote. It starts every record and names both the temp upload file and the
    ''' suggested save file.
    ''' </summary>
    Private m_quoteNumber As String
    ''' <summary>
    ''' Set by IsTalmelio or ReadProperties. EndExport offers the save dialog only while this is
    ''' True.
    ''' </summary>
    Private m_isTalmelio As Boolean

#End Region

    Public Sub AddEtxFileForJwExport(etxFilePath As String, jwFtpServerName As String, jwFtpServerPort As Integer, jwFtpRemotePath As String, jwFtpUserName As String, jwFtpPassword As String, proxyServer As String) Implements IExportProvider.AddEtxFileForJwExport
        ' Every call throws. This provider takes its ETX files through EtxFileNames instead.
        Throw New NotSupportedException("IExportProvider.AddEtxFileForJwExport only supported by Design Center export providers")
    End Sub

    Public Sub Configure() Implements IExportProvider.Configure
        '?Nothing to configure (yet?)
    End Sub

    ''' <summary>
    ''' CancelFailedExport comes back only when the FTP upload reports failure. A web service
    ''' failure is logged and shown but still returns SuccessfulExport.
    ''' </summary>
    Public Function EndExport() As ExportResultTypes Implements IExportProvider.EndExport
        ' Order matters. The FTP upload comes first, then the optional local copy, then the
        ' web service send. The result of SendToTalmelioFormat is not checked, so cancelling
        ' the save dialog still sends the order files.
        If TrySendToTalmelio() Then
            'Send to Talmelio
            If m_isTalmelio Then
                SendToTalmelioFormat() 'Show the dialog to save the file.
            End If
            SendToJW()
            Return ExportResultTypes.SuccessfulExport
        Else
            Return ExportResultTypes.CancelFailedExport
        End If
    End Function

    ''' <summary>
    ''' Each file is read whole and sent as text. A failed file is logged and reported, then the
    ''' loop goes on to the next file.
    ''' </summary>
    Private Sub SendToJW()
        For Each etxFileName As String In m_etxFileNames
            Dim etxText As String =
                My.Computer.FileSystem.ReadAllText(etxFileName)
            ' Receives the error text that the call reports, which is then added to the log entry.
            Dim result As String = String.Empty
            If Not QuoteFunctions.TrySendEtxToEltaVexOrderEntryWebService(etxText, result, Nothing) Then
                m_logger.Error("Sending the file to JW via the web service failed.  " & result)
                TaskDialog.Show("The file could not be sent to EltaVex.", MsgBoxStyle.Critical)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Returns False only when SendFile reports failure. Exceptions from writing the temp file
    ''' propagate to EndExport.
    ''' </summary>
    Private Function TrySendToTalmelio() As Boolean
        Dim result As String = String.Empty
        Dim filename As String
        Dim filePath As String = String.Empty

        ' The same quote number gives the same temp name, and WriteAllText with append False
        ' replaces any earlier file.
        filename = String.Concat(m_quoteNumber, ".txt")

        filePath = Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, filename)

        My.Computer.FileSystem.WriteAllText(filePath, m_bldr.ToString, False, System.Text.Encoding.UTF8)

        'Send the file.
        Using ftp As New FtpToEltaVex
            ' The Using block disposes the uploader even on the early Return False.
            If Not ftp.SendFile(filePath, "ftp.orders.example", 0, "", "qquser", "<ftp-password>", Nothing) Then Return False
        End Using

        Return True
    End Function

    ''' <summary>
    ''' Returns False without writing anything when the dialog is cancelled. Otherwise it writes the
    ''' builder text to the chosen path.
    ''' </summary>
    Private Function SendToTalmelioFormat() As Boolean
        Dim result As String = String.Empty

        Dim path As String = String.Empty

        Using myselectSaveFileDialog As New SaveFileDialog

            myselectSaveFileDialog.AddExtension = True
            myselectSaveFileDialog.CheckPathExists = True
            myselectSaveFileDialog.CreatePrompt = False
            myselectSaveFileDialog.DefaultExt = ".txt"
            ' Suggests the same name the uploaded temp file uses.
            myselectSaveFileDialog.FileName = String.Concat(m_quoteNumber, ".txt")
            myselectSaveFileDialog.Filter = "Text File (*.txt)|*.txt|All Files (*.*)|*.*"
            myselectSaveFileDialog.FilterIndex = 0
            myselectSaveFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
            ' Asks before replacing an existing file.
            myselectSaveFileDialog.OverwritePrompt = True

            If myselectSaveFileDialog.ShowDialog() <> DialogResult.OK Then
                Return False
            End If

            'use the selected file name and path
            path = myselectSaveFileDialog.FileName

        End Using

        ' The chosen path was copied out before the dialog was disposed, so it is still usable
        ' here.
        My.Computer.FileSystem.WriteAllText(path, m_bldr.ToString, False)

        Return True
    End Function

    ''' <summary>
    ''' Line data is read from the quote's details inside StartQuote, not through per-item calls.
    ''' </summary>
    Public Sub EndLineItem() Implements IExportProvider.EndLineItem
        'NOT USED
    End Sub

    ''' <summary>
    ''' Nothing is sent per quote; all delivery happens in EndExport.
    ''' </summary>
    Public Function EndQuote() As ExportResultTypes Implements IExportProvider.EndQuote
        Return ExportResultTypes.SuccessfulExport
    End Function

    Public ReadOnly Property ExportProviderType() As ExportProviderTypes Implements IExportProvider.ExportProviderType
        Get
            Return ExportProviderTypes.DesignCenter
        End Get
    End Property

    Public Sub InitializeObject() Implements IExportProvider.InitializeObject
        '?Nothing to initialize
    End Sub

    ''' <summary>
    ''' Reports True on every call. SendToJW reads the files named in EtxFileNames.
    ''' </summary>
    Public ReadOnly Property IsEtxFileNeeded() As Boolean Implements IExportProvider.IsEtxFileNeeded
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Every customer number gets True.
    ''' </summary>
    Public Function IsVisibleToCustomer(customerNumber As String) As Boolean _
    Implements IExportProvider.IsVisibleToCustomer
        Return True
    End Function

    Public ReadOnly Property Name() As String Implements IExportProvider.Name
        Get
            Return "Talmelio"
        End Get
    End Property

    Public Sub ReadProperties(properties As StringDictionary) Implements IExportProvider.ReadProperties
        ' StringDictionary keys are case-insensitive. The flag is only ever set here, never
        ' cleared, so an earlier True from IsTalmelio survives.
        If properties.ContainsKey("True") Then
            m_isTalmelio = True
        End If
    End Sub

    ''' <summary>
    ''' A new builder drops any text left from an earlier export; customerNumber is not used.
    ''' </summary>
    Public Sub StartExport(customerNumber As String) Implements IExportProvider.StartExport
        m_bldr = New StringBuilder
    End Sub

    Public Sub StartLineItem(lineitem As ILineItem) Implements IExportProvider.StartLineItem
        'NOT USED
    End Sub

    ''' <summary>
    ''' DirectCast throws InvalidCastException unless the quote also implements the OrderEngine
    ''' IQuote. Every field is followed by "~", so each record line ends in "~", and adding or
    ''' removing an Append shifts every later field.
    ''' </summary>
    Public Sub StartQuote(quote As IQuote) Implements IExportProvider.StartQuote
        Dim orderQuote As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote = DirectCast(quote, EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote)
        m_quoteNumber = orderQuote.QuoteNumber

        Dim IsPickup As Boolean = False
        Dim strCompany As String = String.Empty
        Dim strAddress As String = String.Empty
        Dim strCity As String = String.Empty
        Dim strState As String = String.Empty
        Dim strZip As String = String.Empty
        Dim strComments As String = ReplaceInvalidCharacters(orderQuote.Comments)
        Dim strDate As String =
            FormatFunctions.FormatDateToString(orderQuote.QuoteDate, FormatFunctions.DateTimeFormats.MMddyy)

        ' A service case shipped to the facility counts as a pickup. The ship-to strings then stay
        ' empty, so the header keeps its field count with blank address fields.
        If orderQuote.IsServiceCase Then
            If orderQuote.ServiceCase.ShipTo = EltaVex.QuickQuote.OrderEngine.EServiceOrderShipTo.Facility Then
                IsPickup = True
            End If
        End If

        If Not IsPickup Then
            With orderQuote.ShipTo
                strCompany = ReplaceInvalidCharacters(.Name)
                strAddress = ReplaceInvalidCharacters(.Address)
                strCity = ReplaceInvalidCharacters(.City)
                strState = ReplaceInvalidCharacters(.State)
                strZip = ReplaceInvalidCharacters(.Zip)
            End With
        End If

        With m_bldr
            .Append(m_quoteNumber & "~")
            .Append("H" & "~")
            .Append(orderQuote.SoldTo.EndCustomerID & "~")
            .Append(orderQuote.CustomerPO & "~")
            .Append("~")
            .Append(orderQuote.JobName & "~")
            .Append(strComments & "~")
            'Add Discount
            Dim discountWritten As Boolean = False
            For Each det As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail In orderQuote.Details()
                For Each diskey As KeyValuePair(Of String, IDiscount) In orderQuote.Discounts(det.CatalogID).GetCustomerDiscounts(det.CatalogID)
                    If diskey.Value.Count <= 0 Then
                        Exit For
                    End If

                    For Each item As KeyValuePair(Of String, Double) In diskey.Value.DiscountDictionary
                        If item.Key = "P" Then
                            .Append(FormatFunctions.FormatDoubleToString(item.Value, 2) & "~")
                            discountWritten = True
                            Exit For
                        End If
                    Next

                    Exit For
                Next
                Exit For
            Next
            If Not discountWritten Then
                .Append("~")
            End If
            .Append("1" & "~")
            .Append(strDate & "~")
            .Append(orderQuote.SalesmanName & "~")
            ' Date and salesman are each written twice, in fixed positions.
            .Append(strDate & "~")
            .Append(orderQuote.SalesmanName & "~")
            .Append("~")
            .Append(strCompany & "~")
            .Append(strAddress & "~")
            .Append("~")
            .Append(strCity & "~")
            .Append(strState & "~")
            .Append(strZip & "~")
            ' The quote number closes the header twice.
            .Append(m_quoteNumber & "~")
            .Append(m_quoteNumber & "~")
            '  Door/Window
            For Each d As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail In orderQuote.Details
                If d.IsMull Then
                    .AppendLine()
                    .Append(m_quoteNumber & "~")
                    .Append("C" & "~")
                    .Append(d.LineNumber.ToString & "~")
                    .Append(d.Quantity.ToString & "~")
                    .Append(ReplaceInvalidCharacters(d.Generic & " " & d.PrintSizeDescription1.ToString) & "~")
                    .Append(d.BLDimensionA.ToString & "~")
                    .Append(d.BLDimensionB.ToString & "~")
                End If
            Next


            'Ok move on to line item details that are not mulled.
            For Each det As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail In orderQuote.Details()
                If det.ItemType = "Z" Then
                ElseIf det.IsMullSubline Then
                Else
                    Dim linedetail As EltaVex.QuickQuote.Interfaces.Attributer.ILineItem
                    linedetail = QuoteFunctions.CreateLineItemFromDetail(orderQuote, Nothing, det)
                    Dim catalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog
                    catalog = det.Catalog
                    ' A fraction from GetPriceDiscount, subtracted from 1 below.
                    Dim ExtendedDiscount As Double = GetPriceDiscount(catalog, det, linedetail)

                    .AppendLine()
                    ' Reuses strComments for the line's own comments; the header value was already
                    ' appended.
                    strComments = ReplaceInvalidCharacters(det.Comments)

                    .Append(m_quoteNumber & "~")
                    .Append("D" & "~")
                    .Append(det.LineNumber.ToString & "~")
                    .Append(det.Quantity.ToString & "~")
                    ' Written as given. The next field is recomputed from the list price instead.
                    .Append(det.CustomerNetPrice.ToString & "~")
                    ' Example: QtyListPrice 200 and a discount of 0.25 give 200 × 0.75 = 150, and
                    ' Quantity 3 gives an extended price of 450. The product is not rounded again
                    ' after multiplying.
                    Dim unitPrice As Double = MathFunctions.RoundIt(det.QtyListPrice * (1 - ExtendedDiscount), 2)
                    Dim extendPrice As Double = unitPrice * det.Quantity
                    .Append(extendPrice.ToString & "~")
                    .Append("ELTAVEX" & "~")
                    .Append(ReplaceInvalidCharacters(det.Generic & " " & det.PrintSizeDescription1.ToString) & "~")
                    .Append("0" & "~")
                    .Append("O" & "~")
                    ' Dimensions A and B go out twice each, turned into text by string
                    ' concatenation.
                    .Append(det.BLDimensionA & "~")
                    .Append(det.BLDimensionB & "~")
                    .Append(det.BLDimensionA & "~")
                    .Append(det.BLDimensionB & "~")
                    .Append(det.BLLocation & "~")
                    .Append(strComments & "~")
                    ' Contains is case-sensitive and "Door" is tested first, so a generic
                    ' containing both words yields "1". A generic with neither word gets an empty
                    ' field.
                    If det.Generic.Contains("Door") Then
                        .Append("1" & "~")
                    ElseIf det.Generic.Contains("Window") Then
                        .Append("2" & "~")
                    Else
                        .Append("~")
                    End If
                    .Append("~")
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' With Level discount style, a positive priceLevel argument wins, then a positive licensed
    ''' level for the catalog's company, else 0. Other styles take the manufacturer summary from the
    ''' line item. StartQuote never passes priceLevel, so the licensed level decides there.
    ''' </summary>
    Private Function GetPriceDiscount(catalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog, _
                                      detail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail, _
                                      lineitem As EltaVex.QuickQuote.Interfaces.Attributer.ILineItem, _
                       Optional priceLevel As Integer = 0) As Double


        ' 0I is an Integer literal, widened to Double.
        Dim ExtendedDiscount As Double = 0I
        If catalog.CatalogConfig.DiscountStyle = EltaVex.QuickQuote.CatalogManager.DiscountStyle.Level Then
            ' Looked up even when a positive priceLevel argument will override it.
            Dim plevel As Integer = QQContainer.CatalogManager.License.GetPriceLevel(catalog.CatalogConfig.CompanyEPCID)

            If priceLevel > 0 Then
                ExtendedDiscount = catalog.SpecialRules.GetDiscountFactorFromPriceLevel( _
                                            priceLevel, detail.Entity, detail.GenericCode, Nothing)
            ElseIf plevel > 0 _
            Then
                ExtendedDiscount = catalog.SpecialRules.GetDiscountFactorFromPriceLevel( _
                                        plevel, detail.Entity, detail.GenericCode, Nothing)
            Else
                ExtendedDiscount = 0I
            End If
        Else
            Dim disc As IDiscount = lineitem.GetManufacturerDiscounts(detail.Discounts.GetManufacturerDiscount(detail.CatalogID))
            ExtendedDiscount = disc.ManufacturerSummary
        End If
        Return ExtendedDiscount
    End Function

    ''' <summary>
    ''' Exactly five options return True; every other value returns False.
    ''' </summary>
    Public Function Supports(features As ExportOptions) As Boolean Implements IExportProvider.Supports
        Select Case features
            Case ExportOptions.AcceptsCommentField, ExportOptions.HonorsDRSBlankChargeLineInformation, ExportOptions.RequiresManufacturersCatalog, ExportOptions.HonorsAllSummarizationOptions, ExportOptions.UsesEDIDetailIDs
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Sub WriteProperties(properties As System.Collections.Specialized.StringDictionary) Implements IExportProvider.WriteProperties
        '?Nothing to write
    End Sub

#Region " Private Methods "

    ''' <summary>
    ''' In case the value contains a DQUOTE, it must be escaped 
    ''' by preceding it with another DQUOTE.
    ''' Replace the return and linefeed also
    ''' </summary>
    ''' <param name="input"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReplaceInvalidCharacters(ByVal input As String) As String
        ' Quotes are doubled first. CRLF is replaced before lone LF and CR, so a Windows break
        ' becomes one "<LF>" rather than "<CR><LF>". Trim then strips outer whitespace. Example:
        ' Say "hi", CRLF, ok becomes Say ""hi""<LF>ok.
        Return input.Replace(Chr(34), Chr(34) & Chr(34)) _
            .Replace(vbCrLf, "<LF>").Replace(vbLf, "<LF>").Replace(vbCr, "<CR>").Trim
    End Function

    ''' <summary>
    ''' Sets whether the quote belongs to Talmelio
    ''' </summary>
    ''' <param name="isTalmelio">True if Talmelio</param>
    ''' <remarks></remarks>
    Public Sub IsTalmelio(isTalmelio As Boolean)
        ' Unlike ReadProperties, this can also set the flag back to False.
        Me.m_isTalmelio = isTalmelio
    End Sub

#End Region

End Class
