Imports EltaVex.QuickQuote.Interfaces

Partial Public NotInheritable Class ImportManager

    Partial Public NotInheritable Class QuoteData

        ''' <summary>
        ''' One quote of an import file, read from its HDR record: quote number (field 6), entity
        ''' (1), catalog database version (2), net total (11), PO (13), type (17), customer name
        ''' (20), reference (36), project (37), custom colour charge (40), the TITAN catalog (43),
        ''' catalog (44) and price version (45). fhdCustomerID is field 3 of the file's FHD record.
        ''' </summary>
        Public Sub New(fhdCustomerID As String, parentFilePath As String, sourceFilePath As String, header As String)
            m_fhdCustomerID = fhdCustomerID
            m_parentFilePath = parentFilePath
            m_sourceFilePath = sourceFilePath
            m_header = header
            m_headerData = Split(header, ETX_SEP)
            ' Fields the writer left off at the end read as empty.
            If m_headerData.Length <= HDR_UBOUND Then ReDim Preserve m_headerData(HDR_UBOUND)
            For i As Integer = 0 To m_headerData.Length - 1
                If m_headerData(i) Is Nothing Then m_headerData(i) = String.Empty
            Next

            m_quoteNumber = m_headerData(6)
            m_origQuoteNumber = m_quoteNumber
            m_hdrEntityID = m_headerData(1)
            m_hdrMidevioDbVersion = CSng(SingleFromString(m_headerData(2)))
            m_netTotal = m_headerData(11)
            m_poNumber = UnEscape(m_headerData(13))
            m_quoteType = m_headerData(17)
            m_customerName = UnEscape(m_headerData(20))
            m_reference = UnEscape(m_headerData(36))
            m_project = UnEscape(m_headerData(37))
            m_hdrCustomColorCharge = DoubleFromString(m_headerData(40))
            m_hdrTitanCatalogID = m_headerData(43)
            If Not Guid.TryParse(m_headerData(44), m_hdrCatalogID) Then m_hdrCatalogID = Guid.Empty
            m_hdrPriceVersion = m_headerData(45)

            m_details = New List(Of DetailData)
            m_quoteSettings = New List(Of QuoteSettingsData)
            m_prodIncidents = New List(Of ProdIncidentData)
            m_importState = ImportStates.Processing

            m_settings = MyQuickQuoteContainerProperty.QQContainer.Settings
            m_catalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
            m_quotes = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Quotes
            m_customers = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Customers
            If m_hdrCatalogID <> Guid.Empty AndAlso m_catalogManager.Catalogs.Contains(m_hdrCatalogID) Then
                m_catalog = m_catalogManager.Catalogs(m_hdrCatalogID)
            End If
        End Sub

    End Class

    Partial Public NotInheritable Class DetailData

        ''' <summary>
        ''' One line of a quote, read from its DET record: line number (field 2), mull line number
        ''' (21) and catalog (31; the quote's catalog when empty).
        ''' </summary>
        Public Sub New(parent As QuoteData, detailHeader As String)
            m_parent = parent
            m_detailHeader = detailHeader
            m_detailData = Split(detailHeader, ETX_SEP)
            m_lineNumber = m_detailData(2)
            m_subLineNumber = m_detailData(21)
            If m_detailData.Length <= 31 OrElse Not Guid.TryParse(m_detailData(31), m_catalogId) Then
                m_catalogId = parent.HdrCatalogID
            End If
            m_customCommentCodes = New List(Of String)
            m_catalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
            m_settings = MyQuickQuoteContainerProperty.QQContainer.Settings
        End Sub

    End Class

End Class
