' Turns a set of quotes into ETX export text, either as files zipped into a QQE archive or as
' in-memory strings. The constructor builds one QuoteData per quote and catalog, keeps only those
' with detail lines, and groups them by catalog ID; it also counts installed service cases. Each
' export first emits installed service cases across all catalogs under the "CE" prefix, then each
' catalog's remaining quotes under that catalog's prefix. Filter delegates decide per quote what
' is written, and each output gets an FHD header and an EOF trailer carrying the count of quotes
' written.
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Namespace QuoteExport
    Public Class QqeExporter
        ''' <summary>
        ''' Shared filter signature so different export passes can pass their own list of
        ''' conditions; a quote is written only if every condition returns True.
        ''' </summary>
        Private Delegate Function CanExportQuoteDelegate(qd As QuoteData, ByVal exportToEltaVex As Boolean) As Boolean

        Private ReadOnly m_quotes As List(Of IQuote) = New List(Of IQuote)
        Private ReadOnly m_quoteData As Dictionary(Of Guid, List(Of QuoteData)) = New Dictionary(Of Guid, List(Of QuoteData))
        ''' <summary>
        ''' Set only in the constructor; when zero, both export methods skip the "CE" pass entirely.
        ''' </summary>
        Private m_installedServiceCaseCount As Integer = 0

        Private m_siteIdUpper As String = String.Empty
        Private m_siteIdLower As String = String.Empty

        ''' <summary>
        ''' Read when the field is initialised, before the constructor body runs.
        ''' </summary>
        Private ReadOnly m_catalogManager As Interfaces.CatalogManager.ICatalogManager = QQContainer.CatalogManager

        ''' <summary>
        ''' Shared events are raised with the instance as sender, so subscribers attach at class
        ''' level and hear every exporter.
        ''' </summary>
        Public Shared Event QuoteListLoaded As EventHandler
        Public Shared Event ExtFileCreated As EventHandler

        Public Sub New(ByVal quoteList As IEnumerable(Of IQuote))
            Dim qs As ISettings = QQContainer.Settings
            m_siteIdLower = qs.SiteID.ToLower
            m_siteIdUpper = qs.SiteID.ToUpper
            qs = Nothing

            For Each q In quoteList
                m_quotes.Add(q)
                If q.IsServiceCase AndAlso q.ServiceCase.Installed Then
                    m_installedServiceCaseCount += 1
                End If
                ' A quote gets one QuoteData per catalog, so the same quote can sit in several
                ' catalog lists; with 3 catalogs, that is up to 3 entries.
                For Each c In m_catalogManager.Catalogs
                    Dim catalogId As Guid = c.CatalogConfig.CatalogID

                    Dim qd As New QuoteData(q, catalogId)
                    ' Quotes with no detail lines for this catalog are dropped, and a catalog with
                    ' no such quotes gets no dictionary key and so no export.
                    If qd.DetailData.Count > 0 Then
                        Dim qdl As List(Of QuoteData) = Nothing
                        If Not m_quoteData.TryGetValue(catalogId, qdl) Then
                            qdl = New List(Of QuoteData)
                            m_quoteData.Add(catalogId, qdl)
                        End If
                        qdl.Add(qd)
                    End If

                    ' Raised once per quote and catalog pair, not once per load; 4 quotes and 2
                    ' catalogs give 8 events.
                    RaiseEvent QuoteListLoaded(Me, New EventArgs)
                Next
            Next
        End Sub

        Public Function GenerateDefaultQqeFileName() As String
            ' Uses the lower-case site ID, while ETX names inside the archive use the upper-case
            ' one.
            Return String.Format("midevio{0}.qqe", m_siteIdLower)
        End Function

        Public Sub ExportToQqeFile(exportFolderPath As String, qqeFilePath As String, exportToEltaVex As Boolean, includeDxfFiles As Boolean)
            Dim etxFiles As List(Of String) = ExportToEtxFiles(exportFolderPath, exportToEltaVex, includeDxfFiles)
            ' The list passed to the zip includes the DXF paths gathered when includeDxfFiles is
            ' True, and every listed path that exists is then deleted.
            ZipFunctions.AddFilesToZip(qqeFilePath, etxFiles)
            For Each f In etxFiles
                If IO.File.Exists(f) Then
                    IO.File.Delete(f)
                End If
            Next
        End Sub

        Private Function GetFHD() As String
            ' Declares 22 slots (indices 0 to 21); only indices 0, 3 and 13 are set and the rest
            ' stay Nothing.
            Dim fhdItems(21) As String
            Dim qs As ISettings = QQContainer.Settings

            fhdItems(0) = "FHD"
            fhdItems(3) = qs.CustNum
            fhdItems(13) = qs.SiteID
            qs = Nothing

            Return FormatFunctions.FormatArrayToString(fhdItems)
        End Function

        Private Function GetEOF(ByVal quoteCount As Integer) As String
            ' Fields are the record tag, a fixed description and the quote count.
            Dim eofItems() As String = {"EOF", "End of File Export", quoteCount.ToString}
            Return FormatFunctions.FormatArrayToString(eofItems)
        End Function

        ''' <summary>
        ''' exportToEltaVex is not read here. It is only needed to match CanExportQuoteDelegate.
        ''' </summary>
        Private Function CanExportNonInstalledServiceOrdersOnly(qd As QuoteData, ByVal exportToEltaVex As Boolean) As Boolean
            Dim q As IQuote = qd.Quote
            ' Rejects installed service cases, so catalog passes leave them to the "CE" pass.
            If q.IsServiceCase AndAlso q.ServiceCase.Installed Then
                Return False
            End If

            Return True
        End Function

        Private Function CanExportQuoteWithNonEltaVexItemsOnly(qd As QuoteData, ByVal exportToEltaVex As Boolean) As Boolean
            ' Skips a quote only when exporting to EltaVex and every detail line is counted in
            ' NonJwItemCount. When exportToEltaVex is False, this always returns True.
            If (exportToEltaVex AndAlso qd.NonJwItemCount > 0) AndAlso (qd.NonJwItemCount = qd.DetailData.Count) Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Groups passing quotes by quote entity and writes one ETX file per entity, returning the
        ''' written paths followed by any DXF paths.
        ''' </summary>
        Private Function ExportToEtxFile(quoteList As List(Of QuoteData), folderPath As String, exportToEltaVex As Boolean, includeDxfFiles As Boolean, filePrefix As String, conditions() As CanExportQuoteDelegate) As List(Of String)
            Dim etxList As New List(Of String)
            Dim qtList As New Dictionary(Of String, List(Of String))
            Dim qList As List(Of String) = New List(Of String)
            Dim dxfList As List(Of String) = New List(Of String)
            Dim entityCounts As New Dictionary(Of String, Integer)
            For Each qd As QuoteData In quoteList
                Dim q As IQuote = qd.Quote

                Dim canExportQuote As Boolean = True
                For Each cond In conditions
                    ' Conditions run in array order and stop at the first False.
                    If Not cond(qd, exportToEltaVex) Then
                        canExportQuote = False
                        Exit For
                    End If
                Next

                If canExportQuote Then
                    Dim quoteEntity As String = qd.GetQuoteEntity
                    If Not qtList.ContainsKey(quoteEntity) Then
                        qtList.Add(quoteEntity, New List(Of String))
                        entityCounts.Add(quoteEntity, 0)
                    End If
                    ' Counts quotes, not lines, for this entity's EOF trailer.
                    entityCounts(quoteEntity) += 1
                    qList = qtList(quoteEntity)
                    qList.AddRange(qd.GetEtxLines(exportToEltaVex))
                    If includeDxfFiles Then
                        ' DXF paths are gathered across all entities into one list, not per
                        ' entity.
                        dxfList.AddRange(qd.GetCustomDxfFiles)
                    End If
                End If
            Next

            For Each valuePair In qtList
                qList = valuePair.Value

                ' An entity key exists only after a quote passed, but its lines can still be
                ' empty, and then no file is written.
                If qList.Count > 0 Then
                    qList.Insert(0, GetFHD)
                    ' Each entity file's EOF line carries the number of quotes written to that file.
                    qList.Add(GetEOF(entityCounts(valuePair.Key)))

                    ' Placeholders are out of order: prefix, then entity, then site ID; prefix
                    ' "CE", entity "A" and site "abc" give "CE_A_MIDEVIOABC.ETX".
                    Dim etxFileName As String = String.Format("{0}_{2}_MIDEVIO{1}.ETX", filePrefix, m_siteIdUpper, valuePair.Key)
                    Dim etxFilePath As String = IO.Path.Combine(folderPath, etxFileName)
                    ' Overwrites any existing file and writes with the system default encoding.
                    My.Computer.FileSystem.WriteAllText(etxFilePath, Join(qList.ToArray, Environment.NewLine), False, System.Text.Encoding.Default)
                    etxList.Add(etxFilePath)
                    ' Runs once per written file, so with two entity files the full DXF list
                    ' appears twice in the result.
                    etxList.AddRange(dxfList)
                End If
            Next
            Return etxList
        End Function

        Public Function ExportToEtxFiles(ByVal folderPath As String, ByVal exportToEltaVex As Boolean, includeDxfFiles As Boolean) As List(Of String)
            Dim etxList As New List(Of String)

            ' Installed service cases are gathered from every catalog list, so a quote present in
            ' two catalogs contributes two QuoteData entries here.
            If m_installedServiceCaseCount > 0 Then
                Dim quoteList As New List(Of QuoteData)
                For Each kvp As KeyValuePair(Of Guid, List(Of QuoteData)) In m_quoteData
                    Dim qdList As List(Of QuoteData) = kvp.Value
                    For Each qd As QuoteData In qdList
                        Dim q As IQuote = qd.Quote
                        If q.IsServiceCase AndAlso q.ServiceCase.Installed Then
                            quoteList.Add(qd)
                        End If
                    Next
                Next
                etxList.AddRange(ExportToEtxFile(quoteList, folderPath, exportToEltaVex, includeDxfFiles, "CE", {AddressOf CanExportQuoteWithNonEltaVexItemsOnly}))
            End If

            For Each kvp In m_quoteData
                Dim c As Interfaces.CatalogManager.ICatalog = m_catalogManager.Catalogs(kvp.Key)
                ' Both filters apply here, so installed service cases already written under "CE"
                ' are not written again under a catalog prefix.
                etxList.AddRange(ExportToEtxFile(kvp.Value, folderPath, exportToEltaVex, includeDxfFiles, c.CatalogConfig.QuotePrefix, {AddressOf CanExportQuoteWithNonEltaVexItemsOnly, AddressOf CanExportNonInstalledServiceOrdersOnly}))
                ' Raised once per catalog even when that catalog produced no file.
                RaiseEvent ExtFileCreated(Me, New EventArgs)
            Next


            Return etxList
        End Function

        ''' <summary>
        ''' Same filtering as ExportToEtxFile but builds one CRLF-joined string with no split by
        ''' entity; on False, etxString is left as the caller passed it.
        ''' </summary>
        Private Function TryExportToEtxString(quoteList As List(Of QuoteData), exportToEltaVex As Boolean, conditions() As CanExportQuoteDelegate, ByRef etxString As String) As Boolean
            Dim returnValue As Boolean = False

            Dim etx As New List(Of String)
            Dim eofCount As Integer = 0
            For Each qd As QuoteData In quoteList
                Dim q As IQuote = qd.Quote

                Dim canExportQuote As Boolean = True
                For Each cond In conditions
                    If Not cond(qd, exportToEltaVex) Then
                        canExportQuote = False
                        Exit For
                    End If
                Next

                If canExportQuote Then
                    ' Counted on passing the filters, even if GetEtxLines returns no lines.
                    eofCount += 1
                    etx.AddRange(qd.GetEtxLines(exportToEltaVex))
                End If
            Next

            ' With no lines at all, no header or trailer is added and the result is False.
            If etx.Count > 0 Then
                etx.Insert(0, GetFHD)
                etx.Add(GetEOF(eofCount))
                etxString = Join(etx.ToArray, vbCrLf)
                returnValue = Not String.IsNullOrWhiteSpace(etxString)
            End If

            Return returnValue
        End Function

        ''' <summary>
        ''' Mirrors ExportToEtxFiles without touching disk: the "CE" string, if any, comes first,
        ''' then one string per catalog in dictionary order.
        ''' </summary>
        Public Function ExportToEtxStrings(exportToEltaVex As Boolean) As List(Of String)
            Dim etxList As New List(Of String)

            If m_installedServiceCaseCount > 0 Then
                Dim quoteList As New List(Of QuoteData)

                For Each kvp As KeyValuePair(Of Guid, List(Of QuoteData)) In m_quoteData
                    Dim qdList As List(Of QuoteData) = kvp.Value
                    For Each qd As QuoteData In qdList
                        Dim q As IQuote = qd.Quote
                        If q.IsServiceCase AndAlso q.ServiceCase.Installed Then
                            quoteList.Add(qd)
                        End If
                    Next
                Next

                Dim etxString As String = String.Empty
                If TryExportToEtxString(quoteList, exportToEltaVex, {AddressOf CanExportQuoteWithNonEltaVexItemsOnly}, etxString) Then
                    etxList.Add(etxString)
                End If
            End If

            For Each kvp In m_quoteData
                ' Fetched here but not used when building the string.
                Dim c As Interfaces.CatalogManager.ICatalog = m_catalogManager.Catalogs(kvp.Key)
                Dim etxString As String = String.Empty
                If TryExportToEtxString(kvp.Value, exportToEltaVex, {AddressOf CanExportQuoteWithNonEltaVexItemsOnly, AddressOf CanExportNonInstalledServiceOrdersOnly}, etxString) Then
                    etxList.Add(etxString)
                End If
            Next

            Return etxList
        End Function
    End Class
End Namespace
