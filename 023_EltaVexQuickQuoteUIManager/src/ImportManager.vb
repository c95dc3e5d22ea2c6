Imports System.Globalization
Imports System.IO
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports System.Text.RegularExpressions
Public NotInheritable Class ImportManager

    Private Const ETX_SEP As String = "|"	 ' The seperator between the VARIABLES of an ETX File
    Private Const ETX_CRLF As String = "ÿþ"  ' Line break marker inside ETX fields (chr(255)chr(254))
    Private Const ETX_DATA_START As Int32 = 5
    ''' <summary>
    ''' Escaped form of the field separator. UnEscape turns it back into "|" only after a line has
    ''' been split, so field text can hold a literal pipe without creating an extra field.
    ''' </summary>
    Private Const ETX_SEP_REPL As String = "%7C"
    Private Const DISCENTRY_SEP As String = "/"
    ''' <summary>
    ''' Separates a key from its value inside one discount entry (for example "key;12.5"). In header
    ''' field 41 it also separates the two tax entries.
    ''' </summary>
    Private Const DISC_SEP As String = ";"

    ''' <summary>
    ''' Shared by the nested QuoteData, DetailData and ProdIncidentData classes, which write their
    ''' import progress and warnings through it.
    ''' </summary>
    Private Shared m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' ETX paths that CheckEtxFileForErrors rejected. For a QQE archive these are the extracted ETX
    ''' paths, not the archive path. AddImportFile skips every path listed here when it reads
    ''' records.
    ''' </summary>
    Private m_invalidFiles As List(Of String)
    ''' <summary>
    ''' Accumulates quotes across every AddImportFile call on this instance. GetInitialQuoteState
    ''' and the duplicate searches scan it, so a quote number repeated in a later file is detected
    ''' only because this list is never cleared between files.
    ''' </summary>
    Private m_quoteList As List(Of QuoteData)
    Private m_catalogManager As ICatalogManager
    ''' <summary>
    ''' Quotes already in storage. Contains on a quote number is what separates Exists from
    ''' DoesNotExist throughout the import.
    ''' </summary>
    Private m_quotes As IQuoteCollection
    ''' <summary>
    ''' Second fallback culture in ParseDateText. The False argument stops the user's regional
    ''' overrides from changing how dates are parsed.
    ''' </summary>
    Private Shared m_enCACultureInfo As CultureInfo = New CultureInfo("en-CA", False)


    ''' <summary>
    ''' Takes the catalog manager and the stored-quote collection from the shared container. Both
    ''' result lists start empty and are filled only by AddImportFile.
    ''' </summary>
    Public Sub New()
        m_catalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
        m_quotes = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Quotes
        m_invalidFiles = New List(Of String)
        m_quoteList = New List(Of QuoteData)
    End Sub


    ''' <summary>
    ''' Returns the live list rather than a copy, so callers see quotes added by later AddImportFile
    ''' calls and can act on each entry's ImportState directly.
    ''' </summary>
    Public ReadOnly Property QuoteList() As List(Of QuoteData)
        Get
            Return m_quoteList
        End Get
    End Property

    ''' <summary>
    ''' Live list of rejected ETX paths, shared with AddImportFile, which checks it before reading a
    ''' file.
    ''' </summary>
    Public ReadOnly Property InvalidFiles() As List(Of String)
        Get
            Return m_invalidFiles
        End Get
    End Property

    Public Sub AddImportFile(importFilePath As String)
        ' A runtime error anywhere below jumps to ErrorHandler. Quotes already appended to
        ' m_quoteList before the error stay in the list.
        On Error GoTo ErrorHandler

        ' Stays Nothing when the path fails FileIsValidForImport or the header is not recognised.
        ' The record-reading loop is guarded on this, so such a file adds nothing.
        Dim etxPaths As List(Of String) = Nothing

        If FileIsValidForImport(importFilePath) Then
            Dim fileHeader As String = Nothing
            ' Determine file type (ETX or QQE) by examining the header
            Using sr As StreamReader = My.Computer.FileSystem.OpenTextFileReader(importFilePath)
                ' An array bound of 1 gives two characters, which is just enough to tell the two
                ' accepted headers apart without reading the rest of the file.
                Dim headerData As Char() = New Char(1) {}
                ' A file shorter than two characters leaves the unused slots as null characters,
                ' so the header matches neither "FH" nor "PK" and the file is ignored.
                sr.Read(headerData, 0, headerData.Length)
                sr.Close()
                fileHeader = New String(headerData)
            End Using

            Dim fileIsValid As Boolean = True
            Dim isCompressed As Boolean = False
            ' "FH" is accepted as a plain ETX file, and "PK" (the zip local-header signature) as a
            ' compressed QQE archive. Case is ignored. Any other start leaves fileIsValid False
            ' and nothing is read, whatever the file extension.
            If String.Equals(fileHeader, "FH", StringComparison.OrdinalIgnoreCase) Then
                isCompressed = False
            ElseIf String.Equals(fileHeader, "PK", StringComparison.OrdinalIgnoreCase) Then
                isCompressed = True
            Else ' Invalid file
                fileIsValid = False
            End If
            If fileIsValid Then
                If Not isCompressed Then
                    etxPaths = New List(Of String)()
                    etxPaths.Add(importFilePath)
                Else
                    ' Returns Nothing if extraction raised an error. The Count check below and the
                    ' outer Nothing check then skip the rest.
                    etxPaths = ExtractEtxFilesFromQqeFile(importFilePath)
                End If

                If etxPaths IsNot Nothing _
                        AndAlso etxPaths.Count > 0 Then
                    For Each etxPath As String In etxPaths
                        ' Rejected files stay in etxPaths, so the reading loop below must test
                        ' m_invalidFiles rather than trust the list it iterates.
                        If CheckEtxFileForErrors(etxPath) Then m_invalidFiles.Add(etxPath)
                    Next
                End If
            End If
        End If

        ' Second pass: every ETX path that passed the structural check is read line by line into
        ' QuoteData objects.
        If (etxPaths IsNot Nothing) Then
            ' Break up file data into line-by-line elements within the data array
            For Each etxpath In etxPaths
                If Not m_invalidFiles.Contains(etxpath) Then
                    Dim fhd3 As String = Nothing
                    Dim cas3 As String = Nothing
                    ' Read with the system's default ANSI code page. CheckEtxFileForErrors reads
                    ' the same file with ReadAllText's own encoding detection, which is enough
                    ' there because it only looks at record codes.
                    Dim etxcontent As String = My.Computer.FileSystem.ReadAllText(etxpath, System.Text.Encoding.Default)
                    ' Removing every CR and then splitting on LF gives one element per line for
                    ' both CRLF and LF endings. A trailing newline leaves a final empty element,
                    ' which matches no record code.
                    Dim line As String() = Strings.Split(Replace(etxcontent, vbCr, String.Empty), vbLf)
                    Dim currentQuote As QuoteData = Nothing
                    Dim currentDetail As DetailData = Nothing
                    Dim currentProdIncident As ProdIncidentData = Nothing
                    ' These flags are reset per ETX file, not per HDR. Once a CAS line has been
                    ' seen, skipQuoteCheck stays True for every later quote in the same file, and
                    ' the same holds for the detail and incident flags once set.
                    Dim skipQuoteCheck As Boolean = False
                    Dim skipDetailCheck As Boolean = False
                    Dim skipProdIncidentCheck As Boolean = False
                    Dim eachLine As String
                    Dim unEtxLine As String
                    Dim etxData As String()

                    For Each eachLine In line
                        ' Convert the ETX line break marker back to CRLF
                        unEtxLine = Replace(eachLine, ETX_CRLF, vbCrLf)
                        ' Routes on the first three characters only. Unknown codes, blank lines
                        ' and lines shorter than three characters match no case and are ignored.
                        Select Case Left(unEtxLine, 3)
                            Case "FHD"
                                ' The FHD line is split so that field 3 can be passed to every
                                ' QuoteData built from later HDR lines in this file. An FHD line
                                ' with fewer than four fields raises an error, which ends the
                                ' method through ErrorHandler.
                                etxData = Split(unEtxLine, ETX_SEP)
                                fhd3 = etxData(3)
                            Case "CAS"
                                ' The whole CAS line is held until the next HDR, which attaches it
                                ' to that quote and then clears it. Its presence also switches the
                                ' file into the service-order entity checks below.
                                cas3 = unEtxLine
                            Case "HDR"
                                ' ParentFile gets the path given to AddImportFile, while
                                ' SourceFile gets this ETX path. For a QQE archive, every ETX
                                ' inside it therefore shares one ParentFile, and quote number plus
                                ' ParentFile is the duplicate key used below.
                                Dim newQuote As New QuoteData(fhd3, importFilePath, etxpath, unEtxLine)
                                Dim addQuoteToList As Boolean = True
                                Dim quoteExistsInImportFile As Boolean = False

                                ' Classified against m_quoteList as it stands before this quote is
                                ' added, so the quote cannot match itself.
                                newQuote.ImportState = GetInitialQuoteState(newQuote)

                                ' Test to see if this is an order with a service case
                                If Not String.IsNullOrEmpty(cas3) Then
                                    ' A service case that is pending makes the entity check on the
                                    ' header non-fatal. The entity is instead looked up on the
                                    ' first DET or PRI line, or from the catalog settings at EOF.
                                    skipQuoteCheck = True
                                End If

                                Select Case newQuote.ImportState
                                    ' These states keep the quote as a new list entry. The user
                                    ' chooses later, in Import, what to do with quotes that
                                    ' already exist or were added from another file.
                                    Case ImportStates.DoesNotExist, ImportStates.AlreadyAdded, ImportStates.Exists

                                    ' The same quote number was already read from the same parent
                                    ' file. The existing entry is reused, so later DET, PRI and
                                    ' other lines attach to it instead of creating a second quote.
                                    Case ImportStates.ExistsInThisFile
                                        addQuoteToList = False

                                    ' For a normal quote, an entity missing from the catalog
                                    ' becomes a recorded error. For a service order the state
                                    ' moves to Processing, so that the DET and PRI checks below
                                    ' can still settle the entity.
                                    Case ImportStates.InvalidEntity
                                        If Not skipQuoteCheck Then
                                            newQuote.AddError(String.Format(My.Resources.I18nImportManager.ThisQuoteWasCreatedWithACatalogThatIsNotInstalled, newQuote.HdrEntityID))
                                        Else
                                            ' Since we created a service order, force import to proceed so that service case is inc
                                            ' The issue of entities won't present itself until pricing
                                            newQuote.ImportState = ImportStates.Processing
                                        End If

                                        ' Check if current quote exists in Import file more than once.  Do not add it to list twice.
                                        For Each existingQuote In m_quoteList
                                            If String.Equals(existingQuote.QuoteNumber, newQuote.QuoteNumber, StringComparison.OrdinalIgnoreCase) AndAlso
                                                FileFunctions.IsPathSamePath(existingQuote.ParentFile, newQuote.ParentFile) Then
                                                addQuoteToList = False
                                                ' Records that the state just computed for the
                                                ' repeat must be copied onto the existing entry
                                                ' further down.
                                                quoteExistsInImportFile = True
                                                Exit For
                                            End If
                                        Next
                                End Select

                                ' Determine if the quote from this file already exists in the list...
                                If addQuoteToList Then
                                    ' ...If this is a new quote to the list, add it.
                                    m_quoteList.Add(newQuote)
                                    ' From here, every record line up to the next HDR is attached
                                    ' to this quote.
                                    currentQuote = newQuote
                                    If Not String.IsNullOrEmpty(cas3) Then
                                        ' Add CAS Number to Quote
                                        currentQuote.CAS = cas3
                                        ' Cleared so that the service case does not carry over to
                                        ' the next HDR in the file.
                                        cas3 = Nothing
                                    End If
                                Else
                                    ' ...Quote is already in the list, pull the quote from the list so that the details of the
                                    ' existing quote match with the subsequent detail and prod incident lines
                                    For Each existingQuote In m_quoteList
                                        If String.Equals(existingQuote.QuoteNumber, newQuote.QuoteNumber, StringComparison.OrdinalIgnoreCase) AndAlso
                                            FileFunctions.IsPathSamePath(existingQuote.ParentFile, newQuote.ParentFile) Then
                                            currentQuote = existingQuote
                                            Exit For
                                        End If
                                    Next
                                    ' Restore the ImportState of the existing quote
                                    If quoteExistsInImportFile Then
                                        ' Only the InvalidEntity path sets this flag. An
                                        ' ExistsInThisFile repeat keeps whatever state the
                                        ' existing entry already has.
                                        currentQuote.ImportState = newQuote.ImportState
                                    End If
                                End If
                                ' Every HDR, including a repeat, adds one settings entry built
                                ' from its own header values. A quote repeated in one file
                                ' therefore carries one entry per occurrence, and CreateNewQuote
                                ' later applies them all in order.
                                Dim quoteSettings As New QuoteSettingsData(newQuote.QuoteNumber, newQuote.HdrEntityID, newQuote.HdrCatalogID, newQuote.HdrPriceVersion, newQuote.HdrMidevioDbVersion, newQuote.HdrCustomColorCharge)
                                currentQuote.QuoteSettings.Add(quoteSettings)

                                ' Reset so that PFM-style detail lines or PRC lines after a new
                                ' header cannot attach to the previous quote's last detail or
                                ' incident.
                                currentDetail = Nothing
                                currentProdIncident = Nothing
                            Case "ORD"
                                ' ORD through HDS assume an HDR came earlier in the file. Without
                                ' one, currentQuote is Nothing and the resulting error ends the
                                ' method through ErrorHandler.
                                currentQuote.ORD = unEtxLine
                            Case "PFD"
                                currentQuote.PFD = unEtxLine
                            Case "CHG"
                                currentQuote.CHG = unEtxLine
                            Case "HDC"
                                currentQuote.HDC = unEtxLine
                            Case "HDN"
                                currentQuote.HDN = unEtxLine
                            Case "HDS"
                                currentQuote.HDS = unEtxLine
                                ' HDS is also stored on the newest settings entry, the one just
                                ' created by the latest HDR, so each occurrence of a repeated
                                ' quote keeps its own discount line.
                                currentQuote.QuoteSettings(currentQuote.QuoteSettings.Count - 1).Discount = unEtxLine
                            Case "DET"
                                ' Each DET starts a new detail. PFM, DPR, DBL, DAS, DRS, DSD, DLD,
                                ' DRC, DCM, DDS and DRN lines that follow fill it in until the
                                ' next DET or HDR.
                                currentDetail = New DetailData(currentQuote, unEtxLine)
                                currentQuote.Details.Add(currentDetail)

                                ' Runs only in a file with a service case, while the quote is
                                ' still Processing and no earlier DET check has failed. DET field
                                ' 32 is tested as an entity of the quote's catalog.
                                If skipQuoteCheck AndAlso Not skipDetailCheck AndAlso currentQuote.ImportState = ImportStates.Processing Then
                                    ' Validate entity on first detail record
                                    Dim detailArray() = Split(unEtxLine, ETX_SEP)

                                    ' Length greater than 32 guarantees that field 32 exists. A
                                    ' shorter DET line counts as a failed check, which sets
                                    ' skipDetailCheck.
                                    If detailArray.Length > 32 AndAlso currentQuote.Catalog.Entities.ContainsKey(detailArray(32)) Then
                                        For Each quoteSetting As QuoteSettingsData In currentQuote.QuoteSettings
                                            Dim quoteSettingsCatalogId As Guid = quoteSetting.CatalogId
                                            ' Only the settings entries for the quote's own
                                            ' catalog take the entity found on the line. Entries
                                            ' for other catalogs keep their header entity.
                                            If quoteSettingsCatalogId.Equals(currentQuote.Catalog.CatalogConfig.CatalogID) Then
                                                quoteSetting.EntityId = detailArray(32)
                                            End If
                                        Next

                                        ' Leaving Processing here stops further DET and PRI checks
                                        ' for this quote. It also means EOF leaves the quote
                                        ' alone, because EOF handles only quotes still in
                                        ' Processing.
                                        If m_quotes.Contains(currentQuote.QuoteNumber) Then
                                            currentQuote.ImportState = ImportStates.Exists
                                        Else
                                            currentQuote.ImportState = ImportStates.DoesNotExist
                                        End If
                                    Else
                                        ' A failed check is remembered for the rest of the file.
                                        ' At EOF it turns a quote still in Processing into
                                        ' InvalidEntity.
                                        skipDetailCheck = True
                                    End If
                                End If

                            Case "PFM"
                                ' These detail records belong to the most recent DET. If one
                                ' appears before any DET of the current quote, currentDetail is
                                ' Nothing and the error handler ends the method.
                                currentDetail.PFM = unEtxLine

                            Case "DPR"
                                currentDetail.DPR = unEtxLine

                            Case "DBL"
                                currentDetail.DBL = unEtxLine

                            Case "DDX"
                                currentDetail.DDX = unEtxLine

                            Case "DAS"
                                currentDetail.DAS = unEtxLine

                            Case "DRS"
                                If unEtxLine.EndsWith(ETX_SEP) Then
                                    unEtxLine = Left(unEtxLine, Len(unEtxLine) - 1)
                                End If
                                currentDetail.DRS = unEtxLine

                            Case "DSD"
                                currentDetail.DSD = unEtxLine

                            Case "DLD"
                                currentDetail.DLD = unEtxLine

                            Case "DRC"
                                currentDetail.DRC = unEtxLine

                            Case "DCM"
                                ' DCM may occur several times per detail, so each line is appended
                                ' to a list instead of overwriting a single value.
                                currentDetail.DCM.Add(unEtxLine)

                            Case "DDS"
                                currentDetail.DDS = unEtxLine

                            Case "DRN"
                                currentDetail.DRN = unEtxLine

                            Case "PRI"
                                ' A product-incident line for a service order. PRC lines that
                                ' follow add comments to it.
                                currentProdIncident = New ProdIncidentData(unEtxLine)
                                currentQuote.ProductIncidents.Add(currentProdIncident)
                                ' Same entity check as for DET, applied to the first incident
                                ' line, with the entity taken from PRI field 10.
                                If skipQuoteCheck AndAlso Not skipProdIncidentCheck AndAlso currentQuote.ImportState = ImportStates.Processing Then
                                    ' Validate entity on first product incident record
                                    Dim productIncidentArray() = Split(unEtxLine, ETX_SEP)

                                    If productIncidentArray.Length > 0 AndAlso currentQuote.Catalog.Entities.ContainsKey(productIncidentArray(10)) Then
                                        For Each quoteSetting As QuoteSettingsData In currentQuote.QuoteSettings
                                            Dim quoteSettingsCatalogId As Guid = quoteSetting.CatalogId
                                            If quoteSettingsCatalogId.Equals(currentQuote.Catalog.CatalogConfig.CatalogID) Then
                                                quoteSetting.EntityId = productIncidentArray(10)
                                            End If
                                        Next

                                        ' A matched entity returns the quote to the normal Exists
                                        ' or DoesNotExist choice, based on the stored quotes.
                                        If m_quotes.Contains(currentQuote.QuoteNumber) Then
                                            currentQuote.ImportState = ImportStates.Exists
                                        Else
                                            currentQuote.ImportState = ImportStates.DoesNotExist
                                        End If
                                    Else
                                        skipProdIncidentCheck = True
                                    End If
                                End If

                            Case "PRC"
                                ' PRC comments belong to the most recent PRI line.
                                currentProdIncident.PRC = unEtxLine
                            Case "EOQ"
                                currentQuote.EOQ = unEtxLine
                            Case "MKT"
                                currentQuote.MKT = unEtxLine
                            ' Only the last quote, currentQuote, is settled here, and only if it
                            ' is still in Processing. A failed DET or PRI check makes it
                            ' InvalidEntity with an error. If no check ran, it takes the entity
                            ' configured in its catalog's settings and is classified as Exists or
                            ' DoesNotExist.
                            Case "EOF"
                                ' End of file indicator
                                If skipQuoteCheck Then
                                    If currentQuote.ImportState = ImportStates.Processing Then
                                        ' Either failed check is enough to reject the quote, even
                                        ' if the other kind of record matched nothing because it
                                        ' never appeared.
                                        If skipDetailCheck OrElse skipProdIncidentCheck Then
                                            currentQuote.ImportState = ImportStates.InvalidEntity
                                            currentQuote.AddError(String.Format(My.Resources.I18nImportManager.ThisQuoteWasCreatedWithACatalogThatIsNotInstalled, currentQuote.HdrEntityID))
                                        Else
                                            For Each quoteSetting As QuoteSettingsData In currentQuote.QuoteSettings
                                                Dim quoteSettingsCatalogId As Guid = quoteSetting.CatalogId
                                                If quoteSettingsCatalogId.Equals(currentQuote.Catalog.CatalogConfig.CatalogID) Then
                                                    ' Falls back to the entity set in the catalog's
                                                    ' settings when the file held no DET or PRI line
                                                    ' that could decide it.
                                                    quoteSetting.EntityId = m_catalogManager.Catalogs(currentQuote.Catalog.CatalogConfig.CatalogID).CatalogSettings.Entity
                                                End If
                                            Next

                                            If m_quotes.Contains(currentQuote.QuoteNumber) Then
                                                currentQuote.ImportState = ImportStates.Exists
                                            Else
                                                currentQuote.ImportState = ImportStates.DoesNotExist
                                            End If
                                        End If
                                    End If
                                End If
                                ' EOF ends reading of this file, so any lines after it are
                                ' ignored.
                                Exit For
                        End Select
                    Next
                End If
            Next
        End If

        Exit Sub

ErrorHandler:
        ' When ErrMustStop returns True, Resume re-runs the statement that failed. Otherwise the
        ' error is reported and the method returns, keeping the quotes gathered so far.
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("ImportManager.AddImportFile(filePath)", importFilePath, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Unzips the archive into a folder under the import folder named after the archive without its
    ''' extension, creating the folder if needed. Returns only the .etx entries, in the order
    ''' UnzipFileToFolder lists them. Other extracted files remain in the folder, and Nothing is
    ''' returned on error.
    ''' </summary>
    Private Function ExtractEtxFilesFromQqeFile(qqeFilePath As String) As List(Of String)
        On Error GoTo ErrorHandler

        Dim etxPaths As New List(Of String)

        Dim tempDirectory As String = Path.Combine(MyQuickQuoteContainerProperty.QQContainer.Settings.ImportFolder, Path.GetFileNameWithoutExtension(qqeFilePath))
        ' Reusing an existing folder means two archives with the same base name extract into the
        ' same place.
        If Not Directory.Exists(tempDirectory) Then Directory.CreateDirectory(tempDirectory)

        Dim uncompressedFilesList As List(Of String) = ZipFunctions.UnzipFileToFolder(qqeFilePath, tempDirectory)

        For Each etxPath As String In uncompressedFilesList
            ' Keep only the etx files
            If (etxPath.EndsWith(".etx", StringComparison.OrdinalIgnoreCase)) Then
                etxPaths.Add(etxPath)
            End If
        Next

        Return etxPaths

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("ImportManager.ExtractEtxFilesFromQqeFile(qqeFilePath)", qqeFilePath, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns True, meaning reject, when the file has no EOF line, no FHD line, or a count of full
    ''' HDR lines that differs from the EOQ count. For example, three HDR lines with 44 or more
    ''' fields and two EOQ lines gives 3 &lt;&gt; 2, so the file is rejected. After an error the
    ''' function returns its default value, False.
    ''' </summary>
    Private Function CheckEtxFileForErrors(etxFilePath As String) As Boolean
        On Error GoTo ErrorHandler

        Dim etxcontent As String = My.Computer.FileSystem.ReadAllText(etxFilePath)
        ' Break up file data into line-by-line elements within the data array
        Dim line As String() = Strings.Split(Replace(etxcontent, vbCr, String.Empty), vbLf)
        Dim fhdCount As Integer
        Dim eoqCount As Integer
        Dim eofCount As Integer
        Dim hdrCount As Integer
        Dim unEtxLine As String
        Dim etxData() As String
        For n = 0 To line.Length - 1
            ' The line-break marker is converted before dispatch so that record codes are read the
            ' same way as in AddImportFile.
            unEtxLine = Replace(line(n), ETX_CRLF, vbCrLf)

            Select Case Left(unEtxLine, 3)
                Case "FHD"
                    fhdCount = fhdCount + 1
                Case "HDR"
                    etxData = Strings.Split(unEtxLine, ETX_SEP)
                    ' An upper bound of 43 or more means at least 44 fields. A shorter HDR is not
                    ' counted, so one short HDR paired with one EOQ is enough to reject the file.
                    If UBound(etxData) >= 43 Then
                        hdrCount = hdrCount + 1
                    End If
                Case "EOQ"
                    eoqCount = eoqCount + 1
                Case "EOF"
                    eofCount = eofCount + 1
            End Select
        Next n

        ' Make sure everything was found in the ETX
        If eofCount = 0 OrElse fhdCount = 0 OrElse hdrCount <> eoqCount Then
            CheckEtxFileForErrors = True
        Else
            CheckEtxFileForErrors = False
        End If

        Exit Function
ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("ImportManager.CheckEtxFileForErrors(etxFilePath)", etxFilePath, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' The catalog test comes first and returns at once, so an invalid quote is never marked as a
    ''' repeat here. Otherwise the base state comes from the stored quotes and is then overridden by
    ''' the first earlier import entry with the same number: AlreadyAdded if that entry came from a
    ''' different import file, ExistsInThisFile if from the same one.
    ''' </summary>
    Private Function GetInitialQuoteState(quote As QuoteData) As ImportStates
        On Error GoTo ErrorHandler

        ' Rejected when the quote has no catalog, the catalog lacks the header's entity, or the
        ' catalog named in the header is disabled.
        If quote.Catalog Is Nothing OrElse
            Not quote.Catalog.Entities.ContainsKey(quote.HdrEntityID) OrElse
            Not m_catalogManager.Catalogs(quote.HdrCatalogID).Enabled Then
            Return ImportStates.InvalidEntity
        End If

        Dim importState As ImportStates
        If m_quotes.Contains(quote.QuoteNumber) Then
            importState = ImportStates.Exists
        Else
            importState = ImportStates.DoesNotExist
        End If

        ' Check if quote already exists in the file table
        For Each eachFile In m_quoteList
            ' Quote numbers are compared ignoring case, so "q100" and "Q100" count as the same
            ' quote.
            If String.Equals(eachFile.QuoteNumber, quote.QuoteNumber, StringComparison.OrdinalIgnoreCase) Then
                If Not FileFunctions.IsPathSamePath(eachFile.ParentFile, quote.ParentFile) Then
                    ' If the quote already exists in the Processing table it is from 
                    ' another import file.
                    importState = ImportStates.AlreadyAdded
                Else
                    ' If the quote already exists in the Processing table it is from 
                    ' this import file.
                    importState = ImportStates.ExistsInThisFile
                End If
                Exit For
            End If
        Next

        Return importState

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("ImportManager.GetInitialQuoteState(quote)", quote, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        ' Nothing converts to the enum's zero value, so an error here yields DoesNotExist.
        Return Nothing
    End Function 'GetInitialQuoteState

    ''' <summary>
    ''' Tries the standard culture, then en-CA, then French-Canadian, then the current culture, and
    ''' the first format that parses wins. Text that none of them accept gives the current date and
    ''' time, with a warning logged.
    ''' </summary>
    Private Shared Function ParseDateText(dateText As String) As Date
        On Error GoTo ErrorHandler

        Dim resultDate As Date
        ' Default result for text that no culture can parse.
        Dim parsedDate As Date = Now
        If Date.TryParse(dateText, ConversionFunctions.StandardCultureInfo.DateTimeFormat, DateTimeStyles.None, resultDate) Then
            parsedDate = resultDate
        ElseIf Date.TryParse(dateText, m_enCACultureInfo.DateTimeFormat, DateTimeStyles.None, resultDate) Then
            parsedDate = resultDate
        ElseIf Date.TryParse(dateText, ConversionFunctions.FrenchCanadianCultureInfo.DateTimeFormat, DateTimeStyles.None, resultDate) Then
            parsedDate = resultDate
        ElseIf Date.TryParse(dateText, resultDate) Then
            parsedDate = resultDate
        Else
            m_logger.Warn("The date text '{0}' could not be parsed during the import process.  Today's date will be used as the default.", dateText)
        End If

        ' The Return must come before the handler label. After an error, the function falls
        ' through to its default Date value.
        Return parsedDate
ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("ImportManager.ParseDateText(dateText)", dateText, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Parses with the standard culture first and then with French-Canadian number format, so
    ''' comma-decimal text such as "2,5" can still be read when the first attempt rejects it. Text
    ''' that neither accepts gives 0.
    ''' </summary>
    Private Shared Function DoubleFromString(importedString As String) As Double
        On Error GoTo ErrorHandler

        Dim doubleResult As Double = 0.0
        If Not Double.TryParse(importedString, NumberStyles.Float, ConversionFunctions.StandardCultureInfo.NumberFormat, doubleResult) Then
            ' The result is ignored because a failed TryParse already sets doubleResult to 0,
            ' which is the intended fallback.
            Double.TryParse(importedString, NumberStyles.Float, ConversionFunctions.FrenchCanadianCultureInfo.NumberFormat, doubleResult)
        End If

        Return doubleResult
ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("ImportManager.DoubleFromString(importedString)", importedString, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function 'DoubleFromString

    ''' <summary>
    ''' Uses the same two-culture fallback as DoubleFromString but parses as Single and then widens
    ''' to Double. The returned value keeps Single precision, so 0.1 comes back as
    ''' 0.100000001490116.
    ''' </summary>
    Private Shared Function SingleFromString(importedString As String) As Double
        ' Because we can stay in the single data type range, we can accept
        ' "." as a decimal for any language.
        On Error GoTo ErrorHandler

        Dim singleResult As Single = 0
        If Not Single.TryParse(importedString, NumberStyles.Float, ConversionFunctions.StandardCultureInfo.NumberFormat, singleResult) Then
            Single.TryParse(importedString, NumberStyles.Float, ConversionFunctions.FrenchCanadianCultureInfo.NumberFormat, singleResult)
        End If

        Return singleResult
ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("ImportManager.SingleFromString(importedString)", importedString, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function 'SingleFromString

    ''' <summary>
    ''' Replaces every escaped separator in one field with a literal "|". Callers apply it to a
    ''' field after splitting, never to a whole line.
    ''' </summary>
    Private Shared Function UnEscape(data As String) As String
        On Error GoTo ErrorHandler

        UnEscape = Replace(data, ETX_SEP_REPL, ETX_SEP)

        Exit Function
ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("ImportManager.UnEscape(data)", data, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Tests whether or not the file contents are suitable for importing into Quick Quote.
    ''' </summary>
    ''' <param name="filepath">A file pathname (String) that should correspond to 
    '''     either a ".qqe", ".etx", ".qtx", ".zip" or ".?etx"  file to be imported.</param>
    ''' <returns>Boolean value as to whether the file can be accepted as suitable for 
    '''     reading and importing.</returns>
    ''' <remarks></remarks>
    Public Shared Function FileIsValidForImport(filepath As String) As Boolean
        ' Accepts names ending in .qqe, .etx, .qtx or .zip, or in any two non-dot characters
        ' followed by "etx" (such as ".abetx"), ignoring case, and the file must also exist. A
        ' name that passes still has to start with FH or PK in AddImportFile.
        On Error GoTo ErrorHandler

        Select Case True
            ' With Select Case True, the first condition that is True wins and returns False.
            ' Reaching the end means both tests passed.
            Case Not Regex.IsMatch(filepath, "[.](qqe|etx|qtx|zip|[^\.]{2}etx)$", RegexOptions.IgnoreCase)
                Return False
            Case Not File.Exists(filepath)
                Return False
        End Select

        Return True
ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("ImportManager.FileIsValidForImport(filepath)", filepath, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

#Region " Nested Classes "
    ''' <summary>
    ''' Localized labels for the choices GetPossibleActions offers. The private constructor leaves
    ''' only the shared properties in use.
    ''' </summary>
    Public NotInheritable Class ImportActionsText
        Private Sub New()
        End Sub

        Public Shared ReadOnly Property Import() As String
            Get
                Return My.Resources.I18nImportActionsText.Import
            End Get
        End Property

        Public Shared ReadOnly Property Skip() As String
            Get
                Return My.Resources.I18nImportActionsText.Skip
            End Get
        End Property

        Public Shared ReadOnly Property CreateQuote() As String
            Get
                Return My.Resources.I18nImportActionsText.CreateQuote
            End Get
        End Property

        Public Shared ReadOnly Property OverwriteQuote() As String
            Get
                Return My.Resources.I18nImportActionsText.OverwriteQuote
            End Get
        End Property

        Public Shared ReadOnly Property AlreadyAdded() As String
            Get
                Return My.Resources.I18nImportActionsText.AlreadyAdded
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The choice passed to QuoteData.Import for each quote. DoNothing matches no case in Import,
    ''' so the quote's state stays as it was, but an operation log entry is still written unless the
    ''' state is Skipped.
    ''' </summary>
    Public Enum ImportActions
        DoNothing = -1
        SkipQuote = 0
        ''' <summary>
        ''' Imports under the number from the file. Import refuses this when the number already
        ''' exists or the entity is invalid.
        ''' </summary>
        UseOldQuoteNumber = 1
        ''' <summary>
        ''' Import clears the header quote number and resets the dates, so CreateNewQuote assigns a
        ''' fresh number.
        ''' </summary>
        UseNewQuoteNumber = 2
        ''' <summary>
        ''' Import deletes the stored quote with the same number before creating the imported one.
        ''' </summary>
        OverwriteCurrentQuote = 3
    End Enum

    ''' <summary>
    ''' Localized texts GetPossibleActions shows for states that offer no choice.
    ''' </summary>
    Public NotInheritable Class ImportStateText
        Private Sub New()
        End Sub
        Public Shared ReadOnly Property InvalidEntity() As String
            Get
                Return My.Resources.I18nImportStateText.InvalidEntity
            End Get
        End Property

        Public Shared ReadOnly Property Imported() As String
            Get
                Return My.Resources.I18nImportStateText.Imported
            End Get
        End Property

        Public Shared ReadOnly Property ImportedWithErrors() As String
            Get
                Return My.Resources.I18nImportStateText.ImportedWithErrors
            End Get
        End Property

        Public Shared ReadOnly Property ImportFailed() As String
            Get
                Return My.Resources.I18nImportStateText.ImportFailed
            End Get
        End Property

        Public Shared ReadOnly Property Skipped() As String
            Get
                Return My.Resources.I18nImportStateText.Skipped
            End Get
        End Property

        Public Shared ReadOnly Property Processing() As String
            Get
                Return My.Resources.I18nImportStateText.Processing
            End Get
        End Property
    End Class 'ImportStateText 

    ''' <summary>
    ''' AddImportFile sets the first five states, plus Processing for service orders waiting on an
    ''' entity check. Import and CreateNewQuote move a quote to Imported, ImportFailed or Skipped,
    ''' and Import can also set InvalidEntity.
    ''' </summary>
    Public Enum ImportStates
        DoesNotExist
        AlreadyAdded
        Exists
        ExistsInThisFile
        InvalidEntity
        Processing
        Imported
        ImportFailed
        Skipped
    End Enum

    Partial Public NotInheritable Class QuoteData
        Private Const HDR_UBOUND As Int32 = 67
        Private m_quoteNumber As String
        Private m_origQuoteNumber As String
        Private m_header As String
        ''' <summary>
        ''' The HDR line split on the separator. Index 6 is the quote number, 7 and 9 are dates, and
        ''' 13 is the customer PO. Import and CreateNewQuote change entries and rebuild m_header
        ''' from them with Join.
        ''' </summary>
        Private m_headerData As String()
        Private m_paymentsData As String
        Private m_additionalCharges As String
        Private m_comments As String
        Private m_notes As String
        Private m_headerDiscounts As String
        Private m_mkt As String
        Private m_footer As String
        Private m_details As List(Of DetailData)
        Private m_quoteSettings As List(Of QuoteSettingsData)
        ''' <summary>
        ''' Messages joined by AddError with "|||" between them.
        ''' </summary>
        Private m_errors As String
        Private m_importState As ImportStates
        Private m_quoteNumberChanged As Boolean
        ''' <summary>
        ''' The ETX file the quote was read from. Its folder is where custom drawing files are
        ''' looked up.
        ''' </summary>
        Private m_sourceFilePath As String
        ''' <summary>
        ''' The file passed to AddImportFile, which is the archive path for a QQE. Together with the
        ''' quote number it is the duplicate key.
        ''' </summary>
        Private m_parentFilePath As String
        Private m_entityHdrCount As Int32
        Private m_discount As String
        Private m_index As Integer
        Private m_serviceCaseInfo As String
        Private m_titanOrderNumber As String
        Private m_thdOrderNumber As String
        Private m_prodIncidents As List(Of ProdIncidentData)
        Private m_fhdCustomerID As String
        Private m_hdrCatalogID As Guid
        Private m_hdrTitanCatalogID As String
        Private m_hdrEntityID As String
        Private m_hdrMidevioDbVersion As Single
        Private m_hdrPriceVersion As String
        Private m_hdrCustomColorCharge As Double
        Private m_catalog As ICatalog
        ''' <summary>
        ''' Maps each mull detail's original item id from the file to the id it receives in the new
        ''' quote. It is rebuilt at the start of every CreateNewQuote run.
        ''' </summary>
        Dim m_oldItemIdToNewItemIdMapping As Dictionary(Of Integer, Integer)
        Dim m_customerIsUnknown As Boolean
        Private m_newEndCustomerID As String
        Private m_quoteType As String
        Private m_project As String
        Private m_reference As String
        Private m_netTotal As String
        Private m_customerName As String
        Private m_poNumber As String
        Private m_settings As ISettings
        Private m_catalogManager As ICatalogManager
        Private m_quotes As IQuoteCollection
        Private m_customers As ICustomerCollection


#Region " Interface to message data "


        Friend Property CAS() As String
            Get
                Return m_serviceCaseInfo
            End Get
            Set
                m_serviceCaseInfo = Value
            End Set
        End Property


        Friend ReadOnly Property Catalog() As ICatalog
            Get
                Return m_catalog
            End Get
        End Property


        Friend Property CHG() As String
            Get
                Return m_additionalCharges
            End Get
            Set
                m_additionalCharges = Value
            End Set
        End Property

        Public ReadOnly Property CustomerName() As String
            Get
                Return m_customerName
            End Get
        End Property

        Public ReadOnly Property Details() As List(Of DetailData)
            Get
                Return m_details
            End Get
        End Property

        ''' <summary>
        ''' The setter replaces all messages, while AddError appends to them.
        ''' </summary>
        Public Property Errors() As String
            Get
                Return m_errors
            End Get
            Set
                m_errors = Value
            End Set
        End Property

        Friend Property EOQ() As String
            Get
                Return m_footer
            End Get
            Set
                m_footer = Value
            End Set
        End Property

        Friend Property HDC() As String
            Get
                Return m_comments
            End Get
            Set
                m_comments = Value
            End Set
        End Property


        Friend Property HDN() As String
            Get
                Return m_notes
            End Get
            Set
                m_notes = Value
            End Set
        End Property

        Friend ReadOnly Property HDR() As String
            Get
                Return m_header
            End Get
        End Property

        Friend Property MKT() As String
            Get
                Return m_mkt
            End Get
            Set
                m_mkt = Value
            End Set
        End Property

        Friend ReadOnly Property HdrCatalogID() As Guid
            Get
                Return m_hdrCatalogID
            End Get
        End Property

        Friend ReadOnly Property HdrCustomColorCharge() As Double
            Get
                Return m_hdrCustomColorCharge
            End Get
        End Property

        Friend ReadOnly Property HdrEntityID() As String
            Get
                Return m_hdrEntityID
            End Get
        End Property

        Friend ReadOnly Property HdrMidevioDbVersion() As Single
            Get
                Return m_hdrMidevioDbVersion
            End Get
        End Property

        Friend ReadOnly Property HdrPriceVersion() As String
            Get
                Return m_hdrPriceVersion
            End Get
        End Property

        Friend Property HDS() As String
            Get
                Return m_headerDiscounts
            End Get
            Set
                m_headerDiscounts = Value
            End Set
        End Property

        ''' <summary>
        ''' Set first by AddImportFile. It decides which actions GetPossibleActions offers and what
        ''' Import does.
        ''' </summary>
        Public Property ImportState() As ImportStates
            Get
                Return m_importState
            End Get
            Set
                m_importState = Value
            End Set
        End Property

        Public ReadOnly Property NetTotal() As String
            Get
                Return m_netTotal
            End Get
        End Property

        Friend Property ORD() As String
            Get
                Return m_titanOrderNumber
            End Get
            Set
                m_titanOrderNumber = Value
            End Set
        End Property

        ''' <summary>
        ''' The duplicate key, together with QuoteNumber, for the checks in AddImportFile and
        ''' GetInitialQuoteState.
        ''' </summary>
        Friend ReadOnly Property ParentFile() As String
            Get
                Return m_parentFilePath
            End Get
        End Property

        Friend Property PFD() As String
            Get
                Return m_paymentsData
            End Get
            Set
                m_paymentsData = Value
            End Set
        End Property

        Public ReadOnly Property PoNumber() As String
            Get
                Return m_poNumber
            End Get
        End Property

        Friend ReadOnly Property ProductIncidents() As List(Of ProdIncidentData)
            Get
                Return m_prodIncidents
            End Get
        End Property

        Public ReadOnly Property Project() As String
            Get
                Return m_project
            End Get
        End Property

        Public Property QuoteNumber() As String
            Get
                Return m_quoteNumber
            End Get
            Set
                m_quoteNumber = Value
            End Set
        End Property

        Public Property QuoteNumberChanged() As Boolean
            Get
                Return m_quoteNumberChanged
            End Get
            Set
                m_quoteNumberChanged = Value
            End Set
        End Property

        ''' <summary>
        ''' One entry per HDR occurrence, in file order. CreateNewQuote applies them all in
        ''' sequence, so later entries for the same catalog overwrite earlier ones.
        ''' </summary>
        Friend ReadOnly Property QuoteSettings() As List(Of QuoteSettingsData)
            Get
                Return m_quoteSettings
            End Get
        End Property

        Public ReadOnly Property QuoteType() As String
            Get
                Return m_quoteType
            End Get
        End Property

        Public ReadOnly Property Reference() As String
            Get
                Return m_reference
            End Get
        End Property

        Friend ReadOnly Property SourceFile() As String
            Get
                Return m_sourceFilePath
            End Get
        End Property

#End Region

#Region " Quote Data Handling "

        ''' <summary>
        ''' The first message is stored as is, and later ones are appended after "|||". For example,
        ''' "A" followed by "B" gives "A|||B".
        ''' </summary>
        Friend Sub AddError(errorText As String)
            On Error GoTo ErrorHandler

            If Not String.IsNullOrEmpty(m_errors) Then
                m_errors = String.Format("{0}|||{1}", m_errors, errorText)
            Else
                m_errors = errorText
            End If

            Exit Sub
ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume
            HuntERR31.ErrorIn("QuoteData.AddError(errorText)", errorText, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub

        ''' <summary>
        ''' Builds the stored quote in four parts: add an empty quote with a zeroed discount
        ''' repository, decode the header-level records, apply settings and HDS discounts per
        ''' catalog, then create the detail lines, link mull children, optionally reprice, flush and
        ''' update the status. Returns the new quote, or Nothing if the number turned out to be
        ''' taken or an error occurred.
        ''' </summary>
        Private Function CreateNewQuote() As IQuote
            On Error GoTo ErrorHandler

            Dim newQuote As IQuote
            newQuote = Nothing

            ' Part I: Add new quote to Orders collection
            m_logger.Info("Beginning import of Quote {0}", m_quoteNumber)

            ' The quote number is checked again because the stored collection can change between
            ' AddImportFile and Import. A number now taken fails the import without creating
            ' anything.
            If Not String.IsNullOrEmpty(Me.m_headerData(6)) AndAlso m_quotes.Contains(Me.m_headerData(6)) Then
                m_logger.Warn("Quote '{0}' already exists and will not be imported.  Its existence was unexpected.", Me.m_headerData(6))
                AddError(String.Format(My.Resources.I18nImportManager.TheQuote_0_AlreadyExistsItDidNotExistAtTheBeginningOfTheImportProcess, Me.m_headerData(6)))
                m_importState = ImportStates.ImportFailed
            Else
                ' Assign a new quote number if there is none.
                If String.IsNullOrEmpty(Me.m_headerData(6)) Then
                    m_quoteNumber = m_quotes.CreateNewQuoteNumber(True, "J")
                    ' Written back so that the rebuilt m_header, the log lines and the rest of
                    ' this method all use the new number.
                    Me.m_headerData(6) = m_quoteNumber
                    m_logger.Info("Changed quote number from '{0}' to '{1}'.", m_origQuoteNumber, m_quoteNumber)
                    m_quoteNumberChanged = True

                    ' Recorded as an error so the user can see that the number changed, even
                    ' though the import continues.
                    AddError(String.Format(My.Resources.I18nImportManager.ANewQuoteNumberWasAssignedToThisQuoteBecauseQuote_0_AlreadyExisted, m_origQuoteNumber))
                    m_header = Join(Me.m_headerData, ETX_SEP)
                End If

                m_logger.Info("Adding Quote {0}", Me.m_headerData(6))

                ' The repository starts as a copy of each enabled catalog's customer and
                ' manufacturer discounts, with every value then set to 0. As a result, only
                ' discounts decoded from HDS and DDS lines end up non-zero.
                Dim discountRepository As New DiscountRepository

                For Each eachCatalog As ICatalog In MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs
                    If eachCatalog.Enabled Then
                        Dim catalogId = eachCatalog.CatalogConfig.CatalogID
                        discountRepository.CopyCustomerDiscounts(catalogId, eachCatalog.CatalogSettings.Discounts.GetCustomerDiscounts(catalogId))
                        discountRepository.CopyManufacturerDiscounts(catalogId, eachCatalog.CatalogSettings.Discounts.GetManufacturerDiscount(catalogId))

                        For Each customerDiscounts As KeyValuePair(Of String, IDiscount) In discountRepository.GetCustomerDiscounts(catalogId)
                            Dim discountDictionary = customerDiscounts.Value.DiscountDictionary
                            ' The keys are copied to an array first so that the loop writes to the
                            ' dictionary without enumerating it at the same time. With no keys,
                            ' the upper bound is -1 and the loop does not run.
                            Dim discountProductLines(discountDictionary.Keys.Count - 1) As String
                            discountDictionary.Keys.CopyTo(discountProductLines, 0)

                            For i = 0 To UBound(discountProductLines)
                                discountDictionary(discountProductLines(i)) = 0
                            Next

                            discountDictionary = Nothing
                        Next

                        Dim manufacturerDiscount = discountRepository.GetManufacturerDiscount(catalogId)
                        Dim discountDictionary2 = manufacturerDiscount.DiscountDictionary
                        Dim discountProductLines2(discountDictionary2.Keys.Count - 1) As String
                        discountDictionary2.Keys.CopyTo(discountProductLines2, 0)


                        For i = 0 To UBound(discountProductLines2)
                            discountDictionary2(discountProductLines2(i)) = 0
                        Next
                        discountDictionary2 = Nothing
                    End If
                Next

                ' Creates the quote with mostly empty arguments. The customer PO in field 13 is
                ' passed when present, otherwise the quote number. Two flags are derived from
                ' header field 17: one when it is S, W or Y, the other when it is P, F or J,
                ' ignoring case.
                newQuote = m_quotes.Add(Nothing, Nothing, Nothing, m_quoteNumber, #12/30/1899#, Nothing, Nothing, Nothing, ComparisonFunctions.IfElse(Not String.IsNullOrEmpty(m_headerData(13)), m_headerData(13), m_headerData(6)), discountRepository, Nothing, 0, Nothing, #12/30/1899#, 0.0R,
                                              Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                              Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                              Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                              Nothing,
                                              InStr(1, "SWY", m_headerData(17), CompareMethod.Text) <> 0, EServiceOrderShippingMethod.GroundDelivery, #12/30/1899#, InStr(1, "PFJ", m_headerData(17), CompareMethod.Text) <> 0,
                                              Nothing, Nothing, Nothing, 0.0R, Nothing, Nothing, False, False, Nothing, Nothing)


                ' Part II: Decompile the quote from an ETX into an order
                DecompileQuoteHDR(newQuote)
                ' The header-level decoders run after the quote exists. Each returns without
                ' changes when its record line was missing from the file.
                DecompileQuoteORD(newQuote)
                DecompileQuotePFD(newQuote)
                DecompileQuoteCHG(newQuote)
                DecompileQuoteHDC(newQuote)
                DecompileQuoteHDN(newQuote)
                ' MKT runs after HDR because its construction-type branch reads the
                ' ConstructionType that HDR field 65 may already have set.
                DecompileQuoteMKT(newQuote)

                ' Service Case Data - CAS
                If newQuote.IsServiceCase Then DecompileServiceOrder(newQuote.ServiceCase)

                ' Part III: Update the quote settings with entities, etc. Decompile discounts.
                If Not (m_quoteSettings Is Nothing) AndAlso _
                            m_quoteSettings.Count > 0 Then
                    Dim quoteSettingsCatalog As Guid
                    Dim quoteSettingsDiscount As String = Nothing

                    ' For each collected settings entry, in file order, the catalog's settings are
                    ' created or updated and then that entry's own HDS line is applied. When
                    ' several entries share a catalog, the last one's values remain.
                    For Each quoteSetting As QuoteSettingsData In Me.m_quoteSettings
                        quoteSettingsCatalog = quoteSetting.CatalogId
                        quoteSettingsDiscount = quoteSetting.Discount

                        With newQuote.QuoteSettings
                            If Not .Contains(quoteSettingsCatalog) Then
                                ' A catalog not yet in the quote's settings is added with the
                                ' entity, price version, version number and custom colour charge
                                ' from the header. Other arguments take empty or zero defaults.
                                .Add(quoteSettingsCatalog, String.Empty, quoteSetting.EntityId, quoteSetting.PriceVersion, 0, quoteSetting.MidevioDbVersion, quoteSetting.CustomColorCharge, 0.0R, String.Empty)
                            Else
                                With .Item(quoteSettingsCatalog)
                                    .Entity = quoteSetting.EntityId
                                    .PriceVersion = quoteSetting.PriceVersion
                                    .EPCDBVersion = quoteSetting.MidevioDbVersion
                                    .CustomColourCharge = quoteSetting.CustomColorCharge
                                End With
                            End If
                        End With

                        ' Loop through "QuoteSettingsData" here for multiple catalog imports
                        DecompileQuoteHDS(newQuote, m_catalogManager.Catalogs(quoteSettingsCatalog), quoteSettingsDiscount)
                    Next
                End If

                ' Part IV: Decompile the detail items...
                m_oldItemIdToNewItemIdMapping = New Dictionary(Of Integer, Integer)()
                ' Details are created in file order. A mull detail records its new item id in the
                ' map, so a child's DET must come after its mull parent for CreateNewDetail to
                ' find the parent key.
                If Me.m_details.Count > 0 Then
                    For Each eachDetail In Me.m_details
                        eachDetail.CreateNewDetail(newQuote, m_oldItemIdToNewItemIdMapping)
                    Next
                    ' A repair pass that runs only with more than two details. Each detail with a
                    ' MullLineNumber above 0 but no MullParent is linked to the first detail whose
                    ' LineNumber equals its ParentLineNumber and whose MullLineNumber is 0.
                    If Me.m_details.Count > 2 Then
                        For Each eachDetail As IDetail In newQuote.Details
                            If eachDetail.MullLineNumber > 0 AndAlso eachDetail.MullParent Is Nothing Then
                                ' This is an unhooked detail item.  Hook it to its parent.
                                For Each possibleParent As IDetail In newQuote.Details
                                    If possibleParent.LineNumber = eachDetail.ParentLineNumber AndAlso
                                        possibleParent.MullLineNumber = 0 Then
                                        eachDetail.SetMullParent(possibleParent)
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                    End If
                End If

                'availability date
                newQuote.AvailabilityDate = QuoteFunctions.GetAvailabilityDate(newQuote)

                'Start v43 re-price each line with the comparison of the EndCustomerID tag in the header
                If Not String.IsNullOrEmpty(newQuote.SoldTo.EndCustomerID) And Not String.Equals(m_settings.CustNum, newQuote.SoldTo.EndCustomerID, StringComparison.OrdinalIgnoreCase) Then
                    Dim blnReprice As Boolean = False

                    For Each eachDetail In newQuote.Details
                        Dim foundPrice As Boolean = False
                        If eachDetail.ItemType <> "Z" Then
                            Dim itemSqlData As IItemCustList

                            Dim cat As ICatalog = m_catalogManager.Catalogs(eachDetail.CatalogID)
                            itemSqlData = cat.GetItemCustDataByAttrStr(m_settings.CustNum, eachDetail.Entity, eachDetail.AttributeString)

                            If itemSqlData.Read Then
                                eachDetail.BaseListPrice = itemSqlData.Price
                                eachDetail.QtyListPrice = (eachDetail.BaseListPrice * eachDetail.Quantity)
                                ' The net price uses the customer discount summary for the line's
                                ' product line in its own catalog.
                                eachDetail.BaseNetPrice = eachDetail.BaseListPrice * (1 - eachDetail.Discounts.GetCustomerDiscounts(eachDetail.CatalogID)(eachDetail.ProductLine.ProductLineID).Summary)
                                eachDetail.QtyNetPrice = (eachDetail.BaseNetPrice * eachDetail.Quantity)
                                foundPrice = True
                            End If
                        End If

                        ' Lines without a customer price lose their ",EPCSKU" token. For
                        ' "A=1,EPCSKU=X,B=2", index is 4 and the next comma is at 13, giving
                        ' "A=1," & "B=2" = "A=1,B=2". With no later comma, everything from that
                        ' comma onward is cut, leaving "A=1".
                        If foundPrice = False Then
                            Dim index = InStr(1, eachDetail.ResponseString, ",EPCSKU", CompareMethod.Text)
                            If index > 0 Then
                                Dim closingIndex = InStr(index + 6, eachDetail.ResponseString, ",", CompareMethod.Text)
                                If closingIndex > 0 Then
                                    eachDetail.ResponseString = Left(eachDetail.ResponseString, index) & Mid(eachDetail.ResponseString, closingIndex + 1)
                                Else
                                    eachDetail.ResponseString = Left(eachDetail.ResponseString, index - 1)
                                End If
                                ' Any line stripped this way makes the whole quote be repriced
                                ' once after the loop.
                                blnReprice = True
                            End If
                        End If
                    Next

                    ' Reprice the new quote
                    If (blnReprice) Then
                        QuoteFunctions.RepriceQuote(newQuote, False, False, Nothing, False)
                    End If
                End If
                'End v43 re-price each line with the comparison of the EndCustomerID tag in the header

                ' Collect the list of catalogs from the order details
                Dim catalogIdList As New List(Of Guid)
                ' Collects the distinct catalogs that are actually used by detail lines.
                For Each detail As IDetail In newQuote.Details
                    With detail
                        If Not catalogIdList.Contains(.CatalogID) Then
                            catalogIdList.Add(.CatalogID)
                        End If
                    End With
                Next

                ' Go through each quoteSettings and update their custom color charge as per different logic 
                ' of different catalog specify in special rules of each catalog
                For Each quoteSetting As IQuoteSettings In newQuote.QuoteSettings
                    ' The net custom colour charge is recalculated only for catalogs that are
                    ' installed, visible and used by at least one detail. Other settings keep
                    ' their imported values.
                    If m_catalogManager.Catalogs.Contains(quoteSetting.CatalogID) Then
                        With m_catalogManager.Catalogs(quoteSetting.CatalogID)
                            If .Visible AndAlso catalogIdList.Contains(.CatalogConfig.CatalogID) Then
                                quoteSetting.NetCustomColourCharge = .SpecialRules.NetCustomColourCharge(newQuote, m_catalogManager.License)
                            End If
                        End With
                    End If
                Next


                ' Details are flushed and the total updated before the collection is flushed and
                ' reloaded. UpdateQuoteStatus then saves the quote with its imported status code.
                newQuote.Details.Flush()
                newQuote.UpdatePrice()
                m_quotes.Flush()
                m_quotes.Reload()

                UpdateQuoteStatus(newQuote)
                ' Set only on this success path. The failure branch above sets ImportFailed
                ' instead.
                m_importState = ImportStates.Imported
                m_logger.Info("Finished import of Quote {0}", m_headerData(6))
            End If

            CreateNewQuote = newQuote

            Exit Function
ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume
            HuntERR31.ErrorIn("QuoteData.CreateNewQuote", Nothing, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

            CreateNewQuote = Nothing
        End Function

#Region " Decompile methods "
        ''' <summary>
        ''' CHG fields after the record code come in triples of code, charge list and price. The
        ''' upper bound Length - 2 with step 3 covers every complete triple: 7 fields give ubIndex 1
        ''' and 4, which read fields 1 to 6. Only codes found in the first catalog with a
        ''' replacement order group are added, and nothing happens if no catalog has such a group.
        ''' </summary>
        Private Sub DecompileQuoteCHG(quote As IQuote)
            On Error GoTo ErrorHandler

            If Not String.IsNullOrEmpty(m_additionalCharges) Then
                Dim fields() As String
                fields = Split(m_additionalCharges, ETX_SEP)
                Dim ubIndex As Int32
                Dim replacementOrderGroupCatalog As ICatalog = Nothing
                For Each eachCatalog In m_catalogManager.Catalogs
                    If eachCatalog.HasReplacementOrderGroup Then
                        replacementOrderGroupCatalog = eachCatalog
                        Exit For
                    End If
                Next

                If replacementOrderGroupCatalog IsNot Nothing Then
                    ' The charge description is taken for the price version in this catalog's
                    ' quote settings.
                    Dim quoteSettings As IQuoteSettings = quote.QuoteSettings.Item(replacementOrderGroupCatalog.CatalogConfig.CatalogID)
                    Dim additCharges As IAdditionalChargeCollection = quote.AdditionalCharges()

                    Using ac As IAdditChargeList = replacementOrderGroupCatalog.GetAdditChargeList()
                        For ubIndex = 1 To fields.Length - 2 Step 3
                            Dim chargeCode As String = UnEscape(fields(ubIndex))
                            If Not String.IsNullOrEmpty(chargeCode) Then
                                Dim chargeList As String = UnEscape(fields(ubIndex + 1))
                                Dim price As String = UnEscape(fields(ubIndex + 2))
                                ' The charge list is scanned from the start for every imported
                                ' code, and the first row with the same code, ignoring case, is
                                ' used. Codes with no match are dropped without an error.
                                ac.Reset()
                                Do While (ac.Read()) 'Read first row
                                    If String.Equals(ac.ChargeCode, chargeCode, StringComparison.OrdinalIgnoreCase) Then
                                        ' Val reads a leading number using "." as the decimal
                                        ' separator regardless of culture, and gives 0 for text
                                        ' that is not numeric.
                                        additCharges.Add(chargeCode, ac.GetDescription(quoteSettings.PriceVersion), chargeList,
                                        ac.MidevioChargeUnit, ac.MidevioAutoCalc, Val(price))
                                        Exit Do 'Exiting after the first record is add
                                    End If
                                Loop
                            End If
                        Next
                    End Using
                    ' Saved only when at least one charge was added.
                    If additCharges.Count > 0 Then additCharges.Save()
                End If
            End If

            Exit Sub

ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("QuoteData.DecompileQuoteCHG(quote)", quote, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub 'DecompileQuoteCHG

        ''' <summary>
        ''' Comments come from field 1. Without an HDC line the quote's comments are cleared,
        ''' whereas a missing HDN line leaves the notes untouched.
        ''' </summary>
        Private Sub DecompileQuoteHDC(quote As IQuote)
            On Error GoTo ErrorHandler

            If Not String.IsNullOrEmpty(m_comments) Then
                Dim fields() As String
                fields = Split(m_comments, ETX_SEP)
                quote.Comments = UnEscape(fields(1))
            Else
                quote.Comments = String.Empty
            End If

            Exit Sub

ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("QuoteData.DecompileQuoteHDC(quote)", quote, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub 'DecompileQuoteHDC

        ''' <summary>
        ''' Notes are written only when the quote supplies a notes object.
        ''' </summary>
        Private Sub DecompileQuoteHDN(quote As IQuote)
            On Error GoTo ErrorHandler

            If Not String.IsNullOrEmpty(m_notes) Then
                Dim quoteNotes As IQuoteNotes = quote.QuoteNotes
                If quoteNotes IsNot Nothing Then
                    Dim fields() As String
                    fields = Split(m_notes, ETX_SEP)
                    quoteNotes.Notes = UnEscape(fields(1))
                End If
            End If

            Exit Sub

ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("QuoteData.DecompileQuoteHDN(quote)", quote, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub

        ''' <summary>
        ''' MKT fields are 2 building type, 3 construction type, 4 number of floors, 5 ASG number
        ''' and 6 project GUID. A non-numeric building or construction type raises an error, which
        ''' goes to the handler.
        ''' </summary>
        Private Sub DecompileQuoteMKT(quote As IQuote)
            On Error GoTo ErrorHandler

            If Not String.IsNullOrEmpty(m_mkt) Then
                Dim fields() As String
                fields = Split(m_mkt, ETX_SEP)

                quote.QuoteProject.BuildingType = CType(CInt(fields(2)), BuildingTypes)
                If quote.QuoteProject.BuildingType <> BuildingTypes.Unknown _
                        AndAlso quote.ConstructionType <> ConstructionTypes.Unknown Then
                    ' When both types are known, a "0" is appended before converting, so field
                    ' value "2" becomes 20. Otherwise the field is converted as it stands.
                    quote.ConstructionType = CType(CInt(fields(3) & "0"), ConstructionTypes)
                Else
                    quote.ConstructionType = CType(CInt(fields(3)), ConstructionTypes)
                End If
                If fields(4) <> String.Empty Then
                    quote.QuoteProject.NumberOfFloors = CInt(fields(4))
                End If

                quote.QuoteProject.ASGNumber = fields(5)

                ' Guid.Parse raises an error on malformed text, which goes to the handler and
                ' leaves the remaining project fields unset. The empty GUID is treated the same as
                ' no project.
                If fields(6) <> String.Empty AndAlso Guid.Parse(fields(6)) <> Guid.Empty Then
                    quote.QuoteProject.ProjectGuid = Guid.Parse(fields(6))
                    quote.QuoteProject.ProjectId = QuoteFunctions.GetProject(quote.QuoteProject.ProjectGuid.ToString(), "")
                End If
            End If

            ' The quote is marked dirty even when there was no MKT line.
            quote.Dirty = True

            Exit Sub
ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("QuoteData.DecompileQuoteMKT(quote)", quote, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub

        Private Sub DecompileQuoteHDR(quote As IQuote)
            On Error GoTo ErrorHandler

            Dim customer As ICustomer = Nothing

            ' Dates go through the culture fallback in ParseDateText, so unreadable text becomes
            ' the current time instead of failing the import.
            quote.QuoteDate = ParseDateText(Me.m_headerData(7))
            quote.ModifiedDate = ParseDateText(Me.m_headerData(9))
            quote.ListTotal = DoubleFromString(Me.m_headerData(10))
            ' A non-numeric net total is stored as 0. The list total has no such test and relies
            ' on DoubleFromString returning 0.
            If IsNumeric(Me.m_headerData(11)) Then
                quote.NetTotal = DoubleFromString(Me.m_headerData(11))
            Else
                quote.NetTotal = 0
            End If

            quote.SalesmanName = Me.m_headerData(12)
            quote.CustomerPO = Me.m_headerData(13)

            ' An SDA code of "0" is treated as empty.
            If (Not String.IsNullOrEmpty(Me.m_headerData(15))) AndAlso (Me.m_headerData(15) <> "0") Then
                quote.SDACode = Me.m_headerData(15)
            Else
                quote.SDACode = String.Empty
            End If

            ' With ImportAsQuotes, every status except S, W or Y becomes "I". For example, "O"
            ' becomes "I", while "S" is kept and later changed to "W" by UpdateQuoteStatus.
            If m_settings.ImportAsQuotes AndAlso (InStr(1, "SWY", Me.m_headerData(17), vbTextCompare) = 0) Then
                quote.Status = "I"
            Else
                quote.Status = Me.m_headerData(17)
            End If

            With quote.SoldTo
                Dim stateText As String = UnEscape(m_headerData(24))
                Dim countryText As String = UnEscape(m_headerData(26))

                ValidateStateCountry(stateText, countryText)

                .ItemID = 0
                .Name = UnEscape(Me.m_headerData(20))
                .Contact = UnEscape(Me.m_headerData(21))
                .Address = UnEscape(Me.m_headerData(22))
                .City = UnEscape(Me.m_headerData(23))
                .State = stateText
                .Zip = UnEscape(Me.m_headerData(25))
                .Country = countryText
                .Phone = UnEscape(Me.m_headerData(27))
                .Fax = UnEscape(Me.m_headerData(28))

                .EMailAddress = UnEscape(Me.m_headerData(55))
                .CellPhone = UnEscape(Me.m_headerData(57))
                ' End customer id: in order-center mode, the id picked in the dialog wins, then
                ' m_fhdCustomerID unless it is "SALES", then header field 42. Otherwise it is
                ' empty with ImportAsQuotes, m_fhdCustomerID when the configured customer number
                ' is "sales" and m_fhdCustomerID is not, and header field 42 in all other cases.
                If m_catalogManager.License.OrderCenterMode Then
                    If m_customerIsUnknown Then
                        .EndCustomerID = m_newEndCustomerID
                    ElseIf Not String.Equals(m_fhdCustomerID, "SALES", StringComparison.OrdinalIgnoreCase) Then
                        .EndCustomerID = m_fhdCustomerID
                    Else
                        .EndCustomerID = UnEscape(Me.m_headerData(42))
                    End If
                ElseIf Me.m_settings.ImportAsQuotes Then
                    .EndCustomerID = String.Empty
                ElseIf String.Equals(Me.m_settings.CustNum, "sales", StringComparison.OrdinalIgnoreCase) AndAlso
                    Not String.Equals(m_fhdCustomerID, "sales", StringComparison.OrdinalIgnoreCase) Then
                    .EndCustomerID = m_fhdCustomerID
                Else
                    .EndCustomerID = UnEscape(Me.m_headerData(42))
                End If
            End With

            ' The ship-to fields are not contiguous in the header: contact is field 54, and email
            ' and cell phone are fields 56 and 58.
            With quote.ShipTo
                Dim stateText As String = UnEscape(m_headerData(32))
                Dim countryText As String = UnEscape(m_headerData(34))

                ValidateStateCountry(stateText, countryText)

                .Name = UnEscape(Me.m_headerData(29))
                .Contact = UnEscape(Me.m_headerData(54))
                .Address = UnEscape(Me.m_headerData(30))
                .City = UnEscape(Me.m_headerData(31))
                .State = stateText
                .Zip = UnEscape(Me.m_headerData(33))
                .Country = countryText
                .Phone = UnEscape(Me.m_headerData(35))
                .EMailAddress = UnEscape(Me.m_headerData(56))
                .CellPhone = UnEscape(Me.m_headerData(58))
            End With

            quote.Reference = UnEscape(Me.m_headerData(36))
            quote.Project = UnEscape(Me.m_headerData(37))

            ' Field 41 holds either "desc,rate;desc,rate" or a single "desc,rate". For example,
            ' "T1,5;T2,7" adds two taxes with rates 5 and 7. Entries after the second are ignored,
            ' and a rate that fails Double.TryParse in the current culture is added as 0.
            If (Not String.IsNullOrEmpty(Me.m_headerData(41))) Then
                If (InStr(1, Me.m_headerData(41), DISC_SEP, vbTextCompare) > 0) Then
                    Dim taxes() As String
                    taxes = Split(Me.m_headerData(41), DISC_SEP)
                    Dim entry() As String
                    Dim dTaxRate As Double
                    entry = Split(taxes(0), ",")
                    Double.TryParse(entry(1), dTaxRate)
                    quote.Taxes.Add(UnEscape(entry(0)), dTaxRate)
                    entry = Nothing

                    entry = Split(taxes(1), ",")
                    Double.TryParse(entry(1), dTaxRate)
                    quote.Taxes.Add(UnEscape(entry(0)), dTaxRate)
                    entry = Nothing
                    taxes = Nothing
                Else
                    Dim taxes() As String
                    taxes = Split(Me.m_headerData(41), ",")
                    Dim dTaxRate As Double
                    Double.TryParse(taxes(1), dTaxRate)
                    quote.Taxes.Add(UnEscape(taxes(0)), dTaxRate)
                    taxes = Nothing
                End If
            End If

            With quote.SoldTo
                ' A sold-to name is needed to look up or create a customer record. A quote without
                ' one keeps exactly what the header gave it.
                If Not String.IsNullOrEmpty(.Name) Then

                    Dim cust As Integer
                    ' The name test narrows the search. The match also needs the same city, state
                    ' and zip, all ignoring case, and the first customer that matches wins.
                    If (m_customers.Contains(.Name)) Then
                        For Each eachCustomer As ICustomer In m_customers
                            If (String.Equals(eachCustomer.Name, .Name, StringComparison.OrdinalIgnoreCase)) Then
                                If String.Equals(eachCustomer.City, .City, StringComparison.OrdinalIgnoreCase) AndAlso
                                        String.Equals(eachCustomer.State, .State, StringComparison.OrdinalIgnoreCase) AndAlso
                                        String.Equals(eachCustomer.Zip, .Zip, StringComparison.OrdinalIgnoreCase) Then
                                    customer = eachCustomer
                                    Exit For
                                End If
                            End If
                        Next
                    End If

                    ' A matched customer overrides the address, country, fax, phone, price level
                    ' and zip from the file. Email and cell phone are copied only where the file
                    ' left them empty.
                    If customer IsNot Nothing Then
                        .Address = customer.Address
                        .Country = customer.Country
                        If Not String.IsNullOrEmpty(customer.EMailAddress) AndAlso
                                String.IsNullOrEmpty(.EMailAddress) Then
                            .EMailAddress = customer.EMailAddress
                        End If
                        .Fax = customer.Fax
                        .Phone = customer.Phone
                        .PriceLevel = customer.PriceLevel
                        .SoldToID = 0
                        .Zip = customer.Zip

                        If Not String.IsNullOrEmpty(customer.CellPhone) AndAlso
                                String.IsNullOrEmpty(.CellPhone) Then
                            .CellPhone = customer.CellPhone
                        End If

                        ' SoldTo's taxes are replaced by the customer's taxes, keeping only those
                        ' with a rate above 0.
                        .Taxes.Clear()

                        For cust = 0 To customer.Taxes.Count - 1
                            If customer.Taxes(cust).Rate > 0 Then
                                .Taxes.Add(customer.Taxes(cust).Description, customer.Taxes(cust).Rate)
                            End If
                        Next cust

                        ' Links the sold-to to the matched customer record.
                        .ItemID = customer.ItemID
                    ElseIf Not m_customers.IsReadOnly Then
                        'Add this customer to the list...
                        If m_settings.AutoImportCustomers Then
                            customer = m_customers.Add(0, .Name, .Contact, .Phone, .Address, .City, .State, .Zip, .Country, .Fax, .SoldToID, .EndCustomerID, .EMailAddress, Nothing, Nothing)
                            customer.Taxes.Clear()

                            For Each eachTax In .Taxes
                                If eachTax.Rate > 0 Then
                                    customer.Taxes.Add(eachTax.Description, eachTax.Rate)
                                End If
                            Next

                            .ItemID = customer.ItemID
                            customer.Dirty = True
                            ' Flushed at once, so the new customer exists before later quotes in
                            ' the same import look it up.
                            m_customers.Flush()
                            customer = Nothing
                        End If
                    End If
                End If
            End With

            ' add vinyl extrusion data
            quote.Phase = Me.m_headerData(46)
            quote.Model = Me.m_headerData(47)
            quote.Elevation = Me.m_headerData(48)
            quote.LotNo = Me.m_headerData(49)
            quote.ContractNo = Me.m_headerData(50)

            ' An empty order code defaults to "NORM".
            If (Not String.IsNullOrEmpty(Me.m_headerData(51))) Then
                quote.OrderCode = Me.m_headerData(51)
            Else
                quote.OrderCode = "NORM"
            End If

            Dim shippingMethod As Int32 = 0
            ' Any integer is cast to the enum without a range check. Non-numeric text falls back
            ' to ground delivery.
            If Int32.TryParse(Me.m_headerData(53), shippingMethod) Then
                quote.ShippingMethod = CType(shippingMethod, EServiceOrderShippingMethod)
            Else
                quote.ShippingMethod = EServiceOrderShippingMethod.GroundDelivery
            End If

            If (Not String.IsNullOrEmpty(Me.m_headerData(59))) Then
                quote.AccrueTax2ToTax1 = StringFunctions.BoolFromString(Me.m_headerData(59))
            End If

            If (Not String.IsNullOrEmpty(Me.m_headerData(60))) Then
                quote.StoreNumber = Me.m_headerData(60)
            Else
                quote.StoreNumber = String.Empty
            End If

            Dim dStoreDeposit As Double
            ' The store deposit is parsed with the current culture. Text it cannot parse gives 0.
            If (Double.TryParse(Me.m_headerData(61), dStoreDeposit)) Then
                quote.StoreDeposit = dStoreDeposit
            Else
                quote.StoreDeposit = 0.0R
            End If

            ' add THD Order Number
            If Me.m_headerData.Length > 62 Then
                ' Fields 62 to 65 and HDR_UBOUND are optional. Each is read only when the header
                ' is long enough to contain it.
                If (Not String.IsNullOrEmpty(Me.m_headerData(62))) Then
                    quote.THDOrderNumber = Me.m_headerData(62)
                Else
                    quote.THDOrderNumber = String.Empty
                End If
            End If

            ' add End Customer Discount Flag
            If Me.m_headerData.Length > 63 Then
                If (Not String.IsNullOrEmpty(Me.m_headerData(63))) Then
                    quote.UseEndCustDiscount = StringFunctions.BoolFromString(Me.m_headerData(63))
                End If
            End If

            ' add Job Name
            If Me.m_headerData.Length > 64 Then
                If (Not String.IsNullOrEmpty(Me.m_headerData(64))) Then
                    quote.JobName = Me.m_headerData(64)
                Else
                    quote.JobName = String.Empty
                End If
            End If

            ' add Quote Const Type
            If Me.m_headerData.Length > 65 Then
                If IsNumeric(Me.m_headerData(65)) Then
                    quote.ConstructionType = CType(CInt(Me.m_headerData(65)), ConstructionTypes)
                End If
            End If

            If Me.m_headerData.Length > HDR_UBOUND Then
                If (Not String.IsNullOrEmpty(Me.m_headerData(HDR_UBOUND))) Then
                    quote.RepriceQuote = StringFunctions.BoolFromString(Me.m_headerData(HDR_UBOUND))
                End If
            End If

            quote.Dirty = True

            Exit Sub
ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume
            HuntERR31.ErrorIn("QuoteData.DecompileQuoteHDR(quote)", quote, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub 'DecompileQuoteHDR

        ''' <summary>
        ''' The discount argument is one settings entry's raw HDS line. For orders, "key;value"
        ''' entries update manufacturer discount keys that already exist. For quotes, flat
        ''' "key;value" entries update every customer discount that contains the key, while grouped
        ''' entries such as "PL1/A;10/B;5" set A to 10 and B to 5 only within customer discount
        ''' "PL1". Unknown keys are ignored.
        ''' </summary>
        Private Sub DecompileQuoteHDS(quote As IQuote, quoteCatalog As ICatalog, discount As String)
            On Error GoTo ErrorHandler

            Dim catalogId As Guid = quoteCatalog.CatalogConfig.CatalogID
            Dim productLineDiscounts As Dictionary(Of String, IDiscount) = quote.Discounts(catalogId).GetCustomerDiscounts(catalogId)
            Dim discountArray() As String = Split(discount, ETX_SEP)
            ' A settings entry without an HDS line has an empty Discount, which splits to a single
            ' element, so nothing is changed.
            If discountArray.Length > 1 Then
                Dim index As Integer
                Dim subIndex As Integer
                If Not quote.IsQuote Then
                    Dim mfgDiscList As New Dictionary(Of String, Double)
                    For index = 1 To discountArray.Length - 1
                        Dim discElt() As String = Split(discountArray(index), DISC_SEP)
                        If discElt.Length > 1 AndAlso Not String.IsNullOrEmpty(discElt(0)) AndAlso
                                    Not String.IsNullOrEmpty(discElt(1)) Then
                            ' A key that is repeated keeps its last value, because the dictionary
                            ' is written by key.
                            mfgDiscList(discElt(0)) = DoubleFromString(discElt(1))
                        End If
                    Next

                    Dim prodLineDisc = quote.Discounts(catalogId).GetManufacturerDiscount(catalogId)
                    For Each eachDisc As KeyValuePair(Of String, Double) In mfgDiscList
                        If prodLineDisc.Contains(eachDisc.Key) Then
                            prodLineDisc.DiscountDictionary(eachDisc.Key) = eachDisc.Value
                        End If
                    Next
                Else
                    ' The format is chosen from the first entry alone: without "/" the whole line
                    ' is read as flat entries.
                    If Not discountArray(1).Contains(DISCENTRY_SEP) Then
                        Dim appliedDiscList As New Dictionary(Of String, Double)
                        For index = 1 To discountArray.Length - 1
                            Dim discElt() As String = Split(discountArray(index), DISC_SEP)
                            If discElt.Length > 1 AndAlso Not String.IsNullOrEmpty(discElt(0)) AndAlso Not String.IsNullOrEmpty(discElt(1)) Then
                                appliedDiscList(discElt(0)) = DoubleFromString(discElt(1))
                            End If
                        Next

                        For Each eachCustomer As KeyValuePair(Of String, IDiscount) In productLineDiscounts
                            For Each eachDisc As KeyValuePair(Of String, Double) In appliedDiscList
                                If eachCustomer.Value.Contains(eachDisc.Key) Then
                                    eachCustomer.Value.DiscountDictionary(eachDisc.Key) = eachDisc.Value
                                End If
                            Next
                        Next
                    Else
                        For index = 1 To discountArray.Length - 1
                            Dim discElt() As String = Split(discountArray(index), DISCENTRY_SEP)
                            Dim combinedDiscount As IDiscount = Nothing
                            If discElt.Length > 1 _
                                    AndAlso productLineDiscounts.TryGetValue(discElt(0), combinedDiscount) Then
                                For subIndex = 1 To discElt.Length - 1
                                    Dim subElt() As String = Split(discElt(subIndex), DISC_SEP)
                                    If subElt.Length > 1 _
                                            AndAlso Not String.IsNullOrEmpty(subElt(0)) _
                                            AndAlso Not String.IsNullOrEmpty(subElt(1)) _
                                            AndAlso combinedDiscount.Contains(subElt(0)) Then
                                        combinedDiscount.DiscountDictionary(subElt(0)) = DoubleFromString(subElt(1))
                                    End If
                                Next
                            End If
                        Next
                    End If
                End If
            End If
            Exit Sub

ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("QuoteData.DecompileQuoteHDS(quote,catalog,discount)", New Object() {quote, quoteCatalog, discount}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub

        ''' <summary>
        ''' Stores field 2 of the ORD line as the quote's order number.
        ''' </summary>
        Private Sub DecompileQuoteORD(quote As IQuote)
            On Error GoTo ErrorHandler

            If Not String.IsNullOrEmpty(m_titanOrderNumber) Then
                Dim fields() As String
                fields = Split(m_titanOrderNumber, ETX_SEP)
                Dim ubIndex As Int32 = UBound(fields)
                ReDim Preserve fields(ubIndex)
                With quote
                    .TitanOrderNumber = UnEscape(fields(2))
                    .Dirty = True
                End With
            End If

            Exit Sub
ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("QuoteData.DecompileQuoteORD(quote)", quote, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub

        ''' <summary>
        ''' PFD fields 1 to 7 must be present. Fields 8 to 12 are read only when the line is long
        ''' enough. Values that fail to parse leave the existing property unchanged, except the
        ''' expiry date, which becomes DateTime.MinValue.
        ''' </summary>
        Private Sub DecompileQuotePFD(quote As IQuote)
            On Error GoTo ErrorHandler

            If Not String.IsNullOrEmpty(Me.m_paymentsData) AndAlso (Not quote.Payments Is Nothing) Then
                Dim fields() As String
                fields = Split(Me.m_paymentsData, ETX_SEP)
                Dim ubIndex As Int32 = UBound(fields)
                ReDim Preserve fields(ubIndex)
                With quote.Payments
                    Dim cardTypeInt As Integer
                    If Int32.TryParse(UnEscape(fields(1)), cardTypeInt) Then
                        .CardType = CType(cardTypeInt, CardTypes)
                    End If

                    Dim cardLastDigits As Int32
                    If Int32.TryParse(UnEscape(fields(2)), cardLastDigits) Then
                        .CardLastDigits = cardLastDigits
                    End If

                    .CardSecurityCode = UnEscape(fields(3))

                    Dim cardExpiry As Date
                    If Date.TryParse(UnEscape(fields(4)), cardExpiry) Then
                        .CardExpiryDate = cardExpiry
                    Else
                        .CardExpiryDate = DateTime.MinValue
                    End If

                    .CardBillingAddress = UnEscape(fields(5))
                    .CardBillingZipcode = UnEscape(fields(6))

                    Dim depAmount As Decimal
                    If Decimal.TryParse(UnEscape(fields(7)), depAmount) Then
                        ' Parsed as Decimal and then converted, because DepositAmount is a Double.
                        .DepositAmount = Convert.ToDouble(depAmount)
                    End If
                    If fields.Length > 8 Then
                        Dim paymentType As Int32
                        If Int32.TryParse(UnEscape(fields(8)), paymentType) Then
                            .PaymentType = CType(paymentType, PaymentTypes)
                        End If
                    End If
                    If fields.Length > 9 Then
                        Dim szPaymentMethod As String = UnEscape(fields(9))
                        If Not String.IsNullOrEmpty(szPaymentMethod) Then
                            .PaymentMethod = szPaymentMethod
                        End If
                    End If
                    If fields.Length > 10 Then
                        Dim szCustomerBankInfo As String = UnEscape(fields(10))
                        If Not String.IsNullOrEmpty(szCustomerBankInfo) Then
                            .CustomerBankInfo = szCustomerBankInfo
                        End If
                    End If
                    If fields.Length > 11 Then
                        Dim intCheckNumber As Int32
                        If Int32.TryParse(UnEscape(fields(11)), intCheckNumber) Then
                            .CheckNumber = intCheckNumber
                        End If
                    End If
                    If fields.Length > 12 Then
                        Dim szAuthorizationNumber As String = UnEscape(fields(12))
                        If Not String.IsNullOrEmpty(szAuthorizationNumber) Then
                            .AuthorizationNumber = szAuthorizationNumber
                        End If
                    End If
                End With
                quote.Dirty = True
            End If

            Exit Sub
ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume
            HuntERR31.ErrorIn("QuoteData.DecompileQuotePFD(quote)", quote, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub 'DecompileQuotePFD

        ''' <summary>
        ''' The CAS fields are applied first, then one product incident is created for each PRI
        ''' line, in file order.
        ''' </summary>
        Private Sub DecompileServiceOrder(serviceCase As IServiceCase)
            On Error GoTo ErrorHandler

            DecompileServiceOrderCAS(serviceCase)

            For Each prodline As ProdIncidentData In Me.m_prodIncidents
                prodline.CreateProductIncident(serviceCase)
            Next

            Exit Sub

ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("QuoteData.DecompileServiceOrder(serviceCase)", serviceCase, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub

        ''' <summary>
        ''' CAS fields 1 to 23 must be present, and fields 24 to 27 are read only when the line has
        ''' them. Empty Boolean fields are taken as False.
        ''' </summary>
        Private Sub DecompileServiceOrderCAS(serviceCase As IServiceCase)
            On Error GoTo ErrorHandler

            If Not String.IsNullOrEmpty(m_serviceCaseInfo) Then
                Dim fields() As String
                fields = Split(m_serviceCaseInfo, ETX_SEP)
                serviceCase.Installed = StringFunctions.BoolFromString(fields(1))
                serviceCase.ContactFirstName = UnEscape(fields(2))
                serviceCase.ContactLastName = UnEscape(fields(3))
                serviceCase.ContactDayPhone = UnEscape(fields(4))
                Dim shipToValue As Int32
                If Int32.TryParse(fields(5), shipToValue) Then
                    ' The absolute value is cast, so "-2" and "2" both give ship-to value 2.
                    ' Non-numeric text gives Unknown.
                    serviceCase.ShipTo = CType(Math.Abs(shipToValue), EServiceOrderShipTo)
                Else
                    serviceCase.ShipTo = EServiceOrderShipTo.Unknown
                End If
                serviceCase.OwnerFirstName = UnEscape(fields(6))
                serviceCase.OwnerLastName = UnEscape(fields(7))
                serviceCase.OwnerDayPhone = UnEscape(fields(8))
                serviceCase.OwnerEvePhone = UnEscape(fields(9))
                serviceCase.OwnerEmail = UnEscape(fields(10))
                serviceCase.StructAddress = UnEscape(fields(11))
                serviceCase.StructCity = UnEscape(fields(12))
                serviceCase.StructState = UnEscape(fields(13))
                serviceCase.StructZip = UnEscape(fields(14))
                serviceCase.StructProject = UnEscape(fields(15))
                serviceCase.StructLot = UnEscape(fields(16))
                serviceCase.StructPhase = UnEscape(fields(17))
                serviceCase.StructCountry = UnEscape(fields(18))
                serviceCase.Builder = UnEscape(fields(19))
                serviceCase.BuilderPhone = UnEscape(fields(20))
                serviceCase.BuilderCellPhone = UnEscape(fields(21))
                serviceCase.BuilderEmail = UnEscape(fields(22))
                If String.IsNullOrEmpty(fields(23)) Then
                    serviceCase.InspectionRequested = False
                Else
                    serviceCase.InspectionRequested = StringFunctions.BoolFromString(fields(23))
                End If

                If fields.Length > 24 Then
                    If String.IsNullOrEmpty(fields(24)) Then
                        serviceCase.HasExistingCase = False
                    Else
                        serviceCase.HasExistingCase = StringFunctions.BoolFromString(fields(24))
                    End If
                End If

                If fields.Length > 25 Then
                    serviceCase.CaseNumber = UnEscape(fields(25))
                End If

                If fields.Length > 26 Then
                    If String.IsNullOrEmpty(fields(26)) Then
                        serviceCase.IsChargedService = False
                    Else
                        serviceCase.IsChargedService = StringFunctions.BoolFromString(fields(26))
                    End If
                End If

                If fields.Length > 27 Then
                    serviceCase.ContactEMailAddress = UnEscape(fields(27))
                End If

            End If

            Exit Sub
ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("QuoteData.DecompileServiceOrderCAS(serviceCase)", serviceCase, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub

        ''' <summary>
        ''' States that still need a decision get action labels: AlreadyAdded and DoesNotExist offer
        ''' two, and Exists offers create, overwrite or skip. Settled states get a single status
        ''' label. ExistsInThisFile matches no case and returns an empty list.
        ''' </summary>
        Public Function GetPossibleActions() As List(Of String)
            On Error GoTo ErrorHandler

            GetPossibleActions = New List(Of String)

            ' List of actions depends on the state of the import
            Select Case m_importState
                Case ImportStates.AlreadyAdded
                    GetPossibleActions.Add(ImportActionsText.AlreadyAdded)
                    GetPossibleActions.Add(ImportActionsText.Skip)
                Case ImportStates.DoesNotExist
                    GetPossibleActions.Add(ImportActionsText.Import)
                    GetPossibleActions.Add(ImportActionsText.Skip)
                Case ImportStates.Exists
                    GetPossibleActions.Add(ImportActionsText.CreateQuote)
                    GetPossibleActions.Add(ImportActionsText.OverwriteQuote)
                    GetPossibleActions.Add(ImportActionsText.Skip)
                Case ImportStates.Imported
                    GetPossibleActions.Add(ImportStateText.Imported)
                Case ImportStates.ImportFailed
                    GetPossibleActions.Add(ImportStateText.ImportFailed)
                Case ImportStates.InvalidEntity
                    GetPossibleActions.Add(ImportStateText.InvalidEntity)
                Case ImportStates.Processing
                    GetPossibleActions.Add(ImportStateText.Processing)
                Case ImportStates.Skipped
                    GetPossibleActions.Add(ImportStateText.Skipped)
            End Select

            Exit Function
ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume
            HuntERR31.ErrorIn("QuoteData.GetPossibleActions", Nothing, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

            Return Nothing
        End Function

        ''' <summary>
        ''' Maps the quote's type code, ignoring case, to a localized label. A and Q both map to
        ''' Quote, and any unknown code gives "???".
        ''' </summary>
        Public Function GetQuoteTypeText() As String
            On Error GoTo ErrorHandler

            Dim quoteTypeStr As String = Nothing

            Select Case UCase(Me.m_quoteType)
                Case "A"
                    quoteTypeStr = My.Resources.I18nImportManager.Quote
                Case "Q"
                    quoteTypeStr = My.Resources.I18nImportManager.Quote
                Case "O"
                    quoteTypeStr = My.Resources.I18nImportManager.Order
                Case "T"
                    quoteTypeStr = My.Resources.I18nImportManager.ExportedQuote
                Case "I"
                    quoteTypeStr = My.Resources.I18nImportManager.ImportedQuote
                Case "R"
                    quoteTypeStr = My.Resources.I18nImportManager.ExportedOrder
                Case "D"
                    quoteTypeStr = My.Resources.I18nImportManager.ImportedOrder
                Case "S"
                    quoteTypeStr = My.Resources.I18nImportManager.ServiceOrder
                Case "Y"
                    quoteTypeStr = My.Resources.I18nImportManager.ExportedServiceOrder
                Case "W"
                    quoteTypeStr = My.Resources.I18nImportManager.ImportedServiceOrder
                Case Else
                    quoteTypeStr = "???"
            End Select

            GetQuoteTypeText = quoteTypeStr

            Exit Function
ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume
            HuntERR31.ErrorIn("QuoteData.GetQuoteTypeText", Nothing, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

            Return Nothing
        End Function

        ''' <summary>
        ''' In order-center mode the quote's customer must be licensed first. The requested action
        ''' is then carried out, and an operation log entry is stored for every outcome except
        ''' Skipped. Returns the final ImportState.
        ''' </summary>
        Public Function Import(action As ImportActions, orderCenterCustomerDialog As IOrderCenterCustomerDialog) As ImportStates
            Dim foundCustomer As Boolean
            On Error GoTo ErrorHandler

            Dim newQuote As IQuote = Nothing
            Dim importError As String = String.Empty
            ' Reset on each call, so a dialog choice from an earlier import of the same quote is
            ' not reused.
            m_customerIsUnknown = False

            Dim oplog As IOperationLog = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.CreateOperationLog()
            oplog.OpType = "Import"
            oplog.QuoteNumber = Me.m_quoteNumber
            oplog.Salesman = MyQuickQuoteContainerProperty.QQContainer.Settings.UserName
            oplog.AddDetail(My.Resources.I18nImportManager.ImportedFrom)
            oplog.AddDetail(Me.m_parentFilePath)

            Dim license As ILicense = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.License
            If license.OrderCenterMode Then
                Dim custId As String
                ' Field 42 is the customer number in the header. A shorter header is compared as
                ' an empty string.
                If (Me.m_headerData.Length <= 42) Then
                    custId = String.Empty
                Else
                    custId = Me.m_headerData(42)
                End If

                ' foundCustomer starts True and becomes False as soon as the FHD customer id or
                ' field 42 matches a licensed customer number, ignoring case. While it stays True,
                ' no match has been seen.
                foundCustomer = True
                For Each eachCustomer In license.GetCustomerNumbers()
                    If String.Equals(Me.m_fhdCustomerID, eachCustomer, StringComparison.OrdinalIgnoreCase) OrElse
                        String.Equals(custId, eachCustomer, StringComparison.OrdinalIgnoreCase) Then
                        foundCustomer = False
                        Exit For
                    End If
                Next

                If foundCustomer Then
                    Dim oldCursor = Windows.Forms.Cursor.Current
                    Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                    ' The user may pick an end customer. Cancelling skips the quote at once, and
                    ' no log entry is written. With no dialog supplied, the quote goes on to fail
                    ' below.
                    If orderCenterCustomerDialog IsNot Nothing Then
                        orderCenterCustomerDialog.InitializeObject(My.Resources.I18nImportManager.SelectEndCustomerNumber, My.Resources.I18nImportManager.CustomerNumberDescription)
                        If orderCenterCustomerDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                            m_importState = ImportStates.Skipped
                            GoTo Finished
                        Else
                            foundCustomer = False
                            m_customerIsUnknown = True
                            m_newEndCustomerID = orderCenterCustomerDialog.SelectedOrderCtrCustomer
                        End If
                    End If
                    Windows.Forms.Cursor.Current = oldCursor
                End If
                ' An unlicensed customer forces the UseOldQuoteNumber path with InvalidEntity,
                ' which fails with the license message.
                If foundCustomer Then
                    action = ImportActions.UseOldQuoteNumber
                    m_importState = ImportStates.InvalidEntity
                End If
            End If

            Select Case action
                Case ImportActions.SkipQuote
                    ' Set the importState appropriately.
                    m_importState = ImportStates.Skipped
                Case ImportActions.UseOldQuoteNumber
                    ' Check if they gave the quote number to a quote that already exists.
                    If m_importState = ImportStates.Exists Then
                        newQuote = Nothing
                        m_importState = ImportStates.ImportFailed
                        AddError(My.Resources.I18nImportManager.CantImportUsingExistingQuoteNumber)
                    ElseIf m_importState = ImportStates.InvalidEntity Then
                        newQuote = Nothing
                        m_importState = ImportStates.ImportFailed
                        If foundCustomer Then
                            importError = My.Resources.I18nImportManager.CantImportBecauseLicenseFileDoesNotSupportImportingQuotesForThisCustomer
                            MsgBox(My.Resources.I18nImportManager.LicenseFileDoesNotSupportImportingQuotesForThisCustomer)
                        Else
                            importError = My.Resources.I18nImportManager.CantImportDueToEntityConflict
                        End If
                        AddError(importError)
                    Else
                        newQuote = CreateNewQuote()
                    End If
                Case ImportActions.UseNewQuoteNumber
                    ' Clearing field 6 makes CreateNewQuote assign a new number. The two dates are
                    ' set to now as current-culture text, which ParseDateText reads back.
                    Me.m_headerData(6) = String.Empty
                    Me.m_headerData(7) = Now.ToString()
                    Me.m_headerData(9) = Now.ToString()
                    m_header = Join(Me.m_headerData, ETX_SEP)
                    newQuote = CreateNewQuote()
                Case ImportActions.OverwriteCurrentQuote
                    importError = My.Resources.I18nImportManager.ThisQuoteWasOverwrittenByTheImportedQuote
                    AddError(importError)
                    ' The stored quote with this number is removed before the imported one is
                    ' created.
                    MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Quotes.Remove(m_quoteNumber, Nothing)
                    newQuote = CreateNewQuote()
            End Select

            If m_importState <> ImportStates.Skipped Then
                oplog.LogDate = Now()
                If m_importState = ImportStates.ImportFailed Then
                    oplog.AddDetail(My.Resources.I18nImportManager.ImportFailed & importError)
                    oplog.OpSuccessful = False
                End If
                If newQuote Is Nothing Then
                    oplog.StoreNew()
                Else
                    ' When CreateNewQuote assigned a different number, the log records the new one
                    ' next to the original.
                    If oplog.QuoteNumber <> newQuote.QuoteNumber Then
                        oplog.AddDetail(My.Resources.I18nImportManager.QuoteAlreadyExistsNewQuote + newQuote.QuoteNumber)
                    End If
                    oplog.StoreNew()
                End If
            End If
' Jumped to directly when the order-center dialog is cancelled, which bypasses logging.
Finished:
            newQuote = Nothing
            oplog = Nothing
            Return m_importState

ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume
            HuntERR31.ErrorIn("QuoteData.Import(action,orderCenterCustomerDialog)", New Object() {action, orderCenterCustomerDialog}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

            ' Nothing converts to the enum's zero value, DoesNotExist.
            Return Nothing
        End Function

        ''' <summary>
        ''' Turns a status into its imported form: A, Q and T become I; O and R become D; S and Y
        ''' become W; P and F become J. Any other status is left unchanged and the quote is not
        ''' saved.
        ''' </summary>
        Private Shared Sub UpdateQuoteStatus(quote As IQuote)
            On Error GoTo ErrorHandler

            Dim newStatusCode As String

            Select Case UCase(quote.Status)
                Case "A", "Q", "T"
                    newStatusCode = "I"
                Case "O", "R"
                    newStatusCode = "D"
                Case "S", "Y"
                    newStatusCode = "W"
                Case "P", "F"
                    newStatusCode = "J"
                Case Else
                    newStatusCode = String.Empty
            End Select

            If Not String.IsNullOrEmpty(newStatusCode) Then
                quote.Status = newStatusCode
                quote.Dirty = True
                quote.Save()
            End If

            Exit Sub
ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume
            HuntERR31.ErrorIn("QuoteData.UpdateQuoteStatus(quote)", quote, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub

        ''' <summary>
        ''' Decides a state and country pair. Empty values count as "--". Without a country, a known
        ''' state supplies the country, and an unknown one becomes "--". With a known country, the
        ''' state must exist and belong to that country by name, or it becomes "--". With an unknown
        ''' country, a known state supplies the country, and otherwise both become "--".
        ''' </summary>
        Private Sub ValidateStateCountry(stateText As String, countryText As String)
            On Error GoTo ErrorHandler

            If String.IsNullOrEmpty(countryText) Then
                countryText = "--"
            End If
            If String.IsNullOrEmpty(stateText) Then
                stateText = "--"
            End If

            If countryText = "--" Then
                If stateText <> "--" Then
                    If Not MyQuickQuoteContainerProperty.QQContainer.OrderEngine.States.Contains(stateText) Then
                        stateText = "--"
                    Else
                        countryText = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.States(stateText).Country
                    End If
                End If
            Else
                If MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Countries.Contains(countryText) Then
                    ' Check State belongs to Country
                    If stateText <> "--" Then
                        Dim excountry As ICountry = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Countries(countryText)
                        If MyQuickQuoteContainerProperty.QQContainer.OrderEngine.States.Contains(stateText) Then
                            ' The country-qualified code is tried first, for example "XX-YY", and
                            ' then the bare state code.
                            Dim stateFullCode As String = String.Format("{0}-{1}", countryText, stateText)
                            Dim exstate As IState = Nothing
                            If MyQuickQuoteContainerProperty.QQContainer.OrderEngine.States.Contains(stateFullCode) Then
                                exstate = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.States(stateFullCode)
                            End If
                            If exstate Is Nothing Then
                                exstate = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.States(stateText)
                            End If
                            If exstate Is Nothing Then
                                stateText = "--"
                            Else
                                ' Different Country -> Use Default
                                If Not String.Equals(exstate.Country, excountry.Name, StringComparison.OrdinalIgnoreCase) Then
                                    stateText = "--"
                                End If
                            End If
                        Else ' Invalid state -> Use Default
                            stateText = "--"
                        End If
                    End If
                ElseIf stateText <> "--" Then
                    ' Country is invalid and state exist Use Detected country
                    If MyQuickQuoteContainerProperty.QQContainer.OrderEngine.States.Contains(stateText) Then
                        countryText = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.States(stateText).Country
                    Else
                        countryText = "--"
                        stateText = "--"
                    End If
                Else
                    countryText = "--"
                End If
            End If

            Exit Sub
ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume
            HuntERR31.ErrorIn("QuoteData.ValidateStateCountry(stateText,countryText)", New Object() {stateText, countryText}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub
#End Region

#End Region '  Quote Data Handling 

    End Class

    ''' <summary>
    ''' Per-catalog settings captured from one HDR occurrence. EntityId can be replaced by the
    ''' service-order entity checks, and Discount receives the following HDS line. CreateNewQuote
    ''' copies the entry into the quote's settings.
    ''' </summary>
    Friend NotInheritable Class QuoteSettingsData

        Private m_quoteNumber As String
        Private m_entityId As String
        Private m_catalogId As Guid
        Private m_priceVersion As String
        Private m_midevioDbVersion As Single
        Private m_discount As String
        Private m_customColorCharge As Double

        Public Sub New(quoteNumber As String, entityId As String, catalogId As Guid, priceVersion As String, midevioDbVersion As Single, customColorCharge As Double)
            m_quoteNumber = quoteNumber
            m_entityId = entityId
            m_catalogId = catalogId
            m_priceVersion = priceVersion
            m_midevioDbVersion = midevioDbVersion
            m_discount = String.Empty
            m_customColorCharge = customColorCharge
        End Sub

        Public ReadOnly Property CatalogId() As Guid
            Get
                Return m_catalogId
            End Get
        End Property

        Public ReadOnly Property CustomColorCharge() As Double
            Get
                Return m_customColorCharge
            End Get
        End Property

        Public Property Discount() As String
            Get
                Return m_discount
            End Get
            Set
                m_discount = Value
            End Set
        End Property

        Public Property EntityId() As String
            Get
                Return m_entityId
            End Get
            Set
                m_entityId = Value
            End Set
        End Property

        Public ReadOnly Property MidevioDbVersion() As Single
            Get
                Return m_midevioDbVersion
            End Get
        End Property

        Public ReadOnly Property PriceVersion() As String
            Get
                Return m_priceVersion
            End Get
        End Property

        Public ReadOnly Property QuoteNumber() As String
            Get
                Return m_quoteNumber
            End Get
        End Property
    End Class 'QuoteSettingsData

    Partial Public NotInheritable Class DetailData

        Private m_catalogId As Guid
        Private m_lineNumber As String
        Private m_subLineNumber As String

        Private m_detailHeader As String
        ''' <summary>
        ''' The DET line split on the separator. Index 1 is the original item id, 2 the line number,
        ''' 4 the item type, 6 the generic, 20 the parent line, 21 the mull line number, 32 the
        ''' entity and 36 the original item id of the mull parent.
        ''' </summary>
        Private m_detailData As String()
        Private m_perfectFitMeasurements As String
        Private m_printData As String
        Private m_bldrawData As String
        Private m_attributeString As String
        Private m_responseString As String
        Private m_shortDescription As String
        Private m_longDescription As String
        Private m_comments As String
        Private m_discounts As String
        ''' <summary>
        ''' Every DCM line for this detail, kept in file order.
        ''' </summary>
        Private m_customCommentCodes As List(Of String)
        Private m_notes As String
        Private m_drawingXml As String
        ''' <summary>
        ''' The owning quote. It supplies the quote number and source file for drawing lookup, and
        ''' it collects errors.
        ''' </summary>
        Private m_parent As QuoteData
        Private m_catalogManager As ICatalogManager
        Private m_settings As ISettings

#Region " Interface to message data "
        Public ReadOnly Property CatalogID() As Guid
            Get
                Return m_catalogId
            End Get
        End Property

        Public ReadOnly Property LineNumber() As String
            Get
                Return m_lineNumber
            End Get
        End Property

        Public Property DAS() As String
            Get
                Return m_attributeString
            End Get
            Set
                m_attributeString = Value
            End Set
        End Property

        Public Property DBL() As String
            Get
                Return m_bldrawData
            End Get
            Set
                m_bldrawData = Value
            End Set
        End Property

        Public ReadOnly Property DCM() As List(Of String)
            Get
                Return m_customCommentCodes
            End Get
        End Property

        Public Property DDS() As String
            Get
                Return m_discounts
            End Get
            Set
                m_discounts = Value
            End Set
        End Property

        Public Property DDX() As String
            Get
                Return m_drawingXml
            End Get
            Set
                m_drawingXml = Value
            End Set
        End Property

        Public ReadOnly Property DET() As String
            Get
                Return m_detailHeader
            End Get
        End Property

        Public Property DLD() As String
            Get
                Return m_longDescription
            End Get
            Set
                m_longDescription = Value
            End Set
        End Property

        Public Property DPR() As String
            Get
                Return m_printData
            End Get
            Set
                m_printData = Value
            End Set
        End Property

        Public Property DRC() As String
            Get
                Return m_comments
            End Get
            Set
                m_comments = Value
            End Set
        End Property

        Public Property DRN() As String
            Get
                Return m_notes
            End Get
            Set
                m_notes = Value
            End Set
        End Property

        Public Property DRS() As String
            Get
                Return m_responseString
            End Get
            Set
                m_responseString = Value
            End Set
        End Property

        Public Property DSD() As String
            Get
                Return m_shortDescription
            End Get
            Set
                m_shortDescription = Value
            End Set
        End Property

        Public Property PFM() As String
            Get
                Return m_perfectFitMeasurements
            End Get
            Set
                m_perfectFitMeasurements = Value
            End Set
        End Property
#End Region

#Region " Detail Data Handling "
        '***************************************************************************
        '* Function to create various detail line items from an ETX or
        '* QTX (collectively called ETX for the purposes of this function) file.
        '***************************************************************************
        Public Function CreateNewDetail(quote As IQuote, itemIdMapping As Dictionary(Of Integer, Integer)) As IDetail
            Dim entity As String = String.Empty
            Dim generic As String = String.Empty
            Dim genericCode As String = String.Empty
            Dim responseString As String
            Dim itemKeyIndex As Integer = 0
            Dim origItemId As Integer = 0
            Dim mullParentKey As String = String.Empty
            ' An unreadable original item id stays 0.
            Int32.TryParse(m_detailData(1), origItemId)
            ' CInt raises an error on non-numeric text. This method has no On Error handler, so
            ' the error reaches the handler in CreateNewQuote.
            Dim lineNo As Int32 = CInt(m_detailData(2))
            Dim mullLineNo As Int32 = CInt(m_detailData(21))
            Dim itemType As String = m_detailData(4)

            ' Field 36 holds the original item id of the mull parent, which is translated through
            ' the map. For example, a parent read with id 7 that was stored as 42 maps 7 to 42,
            ' and the child takes the ItemKey of item 42 as its parent key.
            If m_detailData.Length > 36 Then
                Int32.TryParse(m_detailData(36), itemKeyIndex)
                Dim intMullItemId As Integer = 0
                If (itemIdMapping.TryGetValue(itemKeyIndex, intMullItemId)) Then
                    Dim mullDetail As IDetail = quote.Details.FindByItemId(intMullItemId)
                    If mullDetail IsNot Nothing Then
                        mullParentKey = mullDetail.ItemKey
                    End If
                End If
            End If

            ' Mid(..., 5) skips the four characters of the record code and its separator. A
            ' response string of five characters or fewer carries no data, so the entity is left
            ' empty and the generic comes from DET field 6. Otherwise the entity and generic code
            ' are read from the response string.
            If Strings.Len(Me.m_responseString) <= 5 Then
                responseString = String.Empty
                entity = String.Empty
                generic = Me.m_detailData(6)
            Else
                responseString = Mid(Me.m_responseString, 5)
                entity = ResponseStringFunctions.GetResponseStringValue(responseString, "Entity", False)
                genericCode = ResponseStringFunctions.GetResponseStringValue(responseString, "Generic", False)
            End If
            Dim detail As IDetail = Nothing
            Try
                detail = quote.Details.NewDetail(mullParentKey, 0, lineNo, mullLineNo, Me.m_catalogId, entity,
                                                 Nothing, Nothing, itemType, generic, genericCode)
            Catch ex As ProductLineNotFoundException
                m_logger.ErrorException(String.Format("A product line could not be found.  The item will not be created as it appears to have invalid data and is likely to cause serious errors.  mullParentKey={0}, lineNumber={1}, mullLineNumber={2}, catalogId={3}, entityId={4}, itemType={5}, generic={6}, genericCode={7}, responseString={8}",
                                                 mullParentKey, lineNo, mullLineNo, m_catalogId, entity, itemType, generic, genericCode, responseString), ex)
                Return Nothing
            End Try

            DecompileDetailDRS(detail)

            DecompileDetailDET(detail)

            DecompileDetailPFM(detail)

            DecompileDetailDPR(detail)

            DecompileDetailDBL(detail)

            DecompileDetailDAS(detail)

            DecompileDetailDSD(detail)

            DecompileDetailDLD(detail)

            DecompileDetailDRC(detail)

            DecompileDetailDCM(detail)

            DecompileDetailDDS(detail)

            DecompileDetailDRN(detail)

            DecompileDetailDDX(detail)

            quote.Details.Add(detail)

            ' Only mull details are recorded in the map, since only they can be named as parents
            ' by later details.
            If detail.IsMull Then
                itemIdMapping(origItemId) = detail.GetItemId
            End If

            detail.Dirty = True
            m_logger.Info("Finished import of line {0}-{1} of Quote {2}", detail.LineNumber, detail.MullLineNumber, quote.QuoteNumber)
            Return detail
        End Function

#Region " Decompile Methods "

        ''' <summary>
        ''' Field 1 is copied as it stands, without UnEscape.
        ''' </summary>
        Private Sub DecompileDetailDAS(detail As IDetail)
            On Error GoTo ErrorHandler

            If Not String.IsNullOrEmpty(m_attributeString) Then
                Dim fields() As String
                fields = Split(m_attributeString, ETX_SEP)
                detail.AttributeString = fields(1)
            End If

            Exit Sub

ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("DetailData.DecompileDetailDAS(detail)", detail, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub 'DecompileDetailDAS

        ''' <summary>
        ''' DBL fields 1 to 30 must all be present. Dimensions go through DoubleFromString and are
        ''' written back as standard-culture text, so comma-decimal input ends up in the standard
        ''' format.
        ''' </summary>
        Private Sub DecompileDetailDBL(detail As IDetail)
            On Error GoTo ErrorHandler

            If Not String.IsNullOrEmpty(m_bldrawData) Then
                Dim fields() As String
                Dim data As String

                fields = Split(m_bldrawData, ETX_SEP)
                detail.BLDimensionA = DoubleFromString(fields(1)).ToString(ConversionFunctions.StandardCultureInfo)
                detail.BLDimensionB = DoubleFromString(fields(2)).ToString(ConversionFunctions.StandardCultureInfo)
                detail.BLDimensionC = DoubleFromString(fields(3)).ToString(ConversionFunctions.StandardCultureInfo)
                detail.BLDimensionD = DoubleFromString(fields(4)).ToString(ConversionFunctions.StandardCultureInfo)
                detail.BLROFlag = StringFunctions.BoolFromString(fields(5))
                detail.BLGlazing = UnEscape(fields(6))
                detail.BLLiteType = UnEscape(fields(7))
                detail.BLLiteSpec = UnEscape(fields(8))
                detail.BLModifyDim = StringFunctions.BoolFromString(fields(9))
                detail.BLTotalLites = UnEscape(fields(10))
                detail.BLLitesWideA = fields(11)
                detail.BLLitesWideB = fields(12)
                detail.BLLitesWideC = fields(13)
                detail.BLLitesWideD = fields(14)
                detail.BLLitesHighA = fields(15)
                detail.BLLitesHighB = fields(16)
                detail.BLLitesHighC = fields(17)
                detail.BLLitesHighD = fields(18)
                detail.BLHanding1 = UnEscape(fields(19))
                detail.BLHanding2 = UnEscape(fields(20))
                detail.BLHanding3 = UnEscape(fields(21))
                detail.BLHanding4 = UnEscape(fields(22))
                detail.BLHanding5 = UnEscape(fields(23))
                detail.BLHanding6 = UnEscape(fields(24))
                detail.BLExtTrim = UnEscape(fields(25))
                detail.BLDimensionE = DoubleFromString(fields(26)).ToString(ConversionFunctions.StandardCultureInfo)
                detail.BLDimensionF = DoubleFromString(fields(27)).ToString(ConversionFunctions.StandardCultureInfo)
                detail.BLDimensionV = fields(28)

                data = UnEscape(fields(29))
                If Not String.IsNullOrEmpty(data) Then
                    detail.BLRadiusLitesInfo = DecompileRadiusLitesInfo(data)
                Else
                    detail.BLRadiusLitesInfo = Nothing
                End If

                data = UnEscape(fields(30))
                If Not String.IsNullOrEmpty(data) Then
                    ' The rail array is field 30 split on commas, or Nothing when the field is
                    ' empty.
                    detail.BLRailArray = Split(data, ",")
                Else
                    detail.BLRailArray = Nothing
                End If
            End If

            Exit Sub

ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("DetailData.DecompileDetailDBL(detail)", detail, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub 'DecompileDetailDBL

        ''' <summary>
        ''' Each DCM line has a code in field 1 and a value in field 2. The catalog's custom drawing
        ''' code sets Symbol and its custom location code sets DrawingNumber. Any other code is
        ''' added to the quote's errors with its line numbers.
        ''' </summary>
        Private Sub DecompileDetailDCM(detail As IDetail)
            On Error GoTo ErrorHandler
            Dim cat As ICatalog = m_catalogManager.Catalogs(detail.CatalogID)

            For Each commentCodes As String In m_customCommentCodes
                If Not String.IsNullOrEmpty(commentCodes) Then

                    Dim fields() As String = Split(commentCodes, ETX_SEP)
                    Select Case fields(1)
                        Case cat.CatalogConfig.CustomDrawingCommentCode
                            detail.Symbol = UnEscape(fields(2))
                        Case cat.CatalogConfig.CustomLocationCommentCode
                            detail.DrawingNumber = UnEscape(fields(2))
                        Case Else
                            m_parent.AddError(String.Format(My.Resources.I18nImportManager.TheTITANCommentCodeWasntRecognized,
                                detail.LineNumber, detail.MullLineNumber, vbCrLf, fields(1), UnEscape(fields(2))))
                    End Select
                End If
            Next

            Exit Sub

ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("DetailData.DecompileDetailDCM(detail)", detail, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub 'DecompileDetailDCM

        ''' <summary>
        ''' Runs only when the detail has a generic code. Each "key;value" entry, parsed with
        ''' SingleFromString, goes into a fresh repository. For quotes the entries become the
        ''' customer discounts of the detail's product line, and for orders each entry updates a
        ''' manufacturer discount.
        ''' </summary>
        Private Sub DecompileDetailDDS(detail As IDetail)
            On Error GoTo ErrorHandler

            If (Not String.IsNullOrEmpty(m_discounts)) AndAlso
                (Not String.IsNullOrEmpty(detail.GenericCode)) Then

                Dim fields() As String
                fields = Split(m_discounts, ETX_SEP)

                Dim discList As New Core.Discount

                Dim index As Int32
                For index = 1 To fields.Length - 1
                    Dim subField() As String = Split(fields(index), DISC_SEP)
                    If (Not String.IsNullOrEmpty(subField(0))) AndAlso _
                                (Not String.IsNullOrEmpty(subField(1))) Then
                        discList.Add(subField(0), SingleFromString(subField(1)))
                    End If
                Next

                ' Each detail gets its own repository instead of sharing the quote's.
                detail.Discounts = New DiscountRepository()

                If detail.ParentQuote.IsQuote Then
                    ' If the Quote does not have any details, then the product line discount
                    ' keys will not yet be set up and .ProductLine will be nothing.
                    If (Not detail.ProductLine Is Nothing) Then
                        detail.Discounts.UpdateCustomerProductLineDiscounts(detail.CatalogID, detail.ProductLine.ProductLineID, discList)
                    End If
                Else
                    For Each eachDisc As KeyValuePair(Of String, Double) In discList.DiscountDictionary
                        detail.Discounts.UpdateManufacturerDiscount(detail.CatalogID, eachDisc.Key, eachDisc.Value)
                    Next
                End If
            End If

            Exit Sub

ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("DetailData.DecompileDetailDDS(detail)", detail, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub 'DecompileDetailDDS

        ''' <summary>
        ''' Field 1, unescaped, becomes the drawing XML. A DDX line with no field 1 is ignored.
        ''' </summary>
        Private Sub DecompileDetailDDX(detail As IDetail)
            On Error GoTo ErrorHandler

            If Not String.IsNullOrEmpty(m_drawingXml) Then
                Dim fields() As String
                fields = Split(m_drawingXml, ETX_SEP)
                If fields.Length > 1 Then
                    detail.DrawingXml = UnEscape(fields(1))
                End If
            End If

            Exit Sub

ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("DetailData.DecompileDetailDDX(detail)", detail, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub 'DecompileDetailDDX

        ''' <summary>
        ''' Copies the DET fields onto the detail, works out the product group, and locates the
        ''' drawing. Unlike its sibling methods it has no On Error handler, so failures such as a
        ''' non-numeric CInt field go to the handler in CreateNewDetail's caller.
        ''' </summary>
        Private Sub DecompileDetailDET(detail As IDetail)
            Dim catalog As ICatalog = m_catalogManager.Catalogs(detail.CatalogID)
            Dim pg As IProductGroup = Nothing

            m_logger.Info("Beginning import of line {0}-{1} of Quote {2}.", Me.m_detailData(2), Me.m_detailData(21), m_parent.QuoteNumber)

            Dim oldItemId As String = Me.m_detailData(1)

            detail.LineNumber = CInt(Me.m_detailData(2))
            detail.ItemNumber = Me.m_detailData(3)
            detail.BookCode = Me.m_detailData(5)

            detail.Generic = Me.m_detailData(6)
            Dim genericItemId = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "generic")

            Dim itemType As String = Me.m_detailData(4)
            ' For non-Z items, the generic is looked up by the response-string id first and then
            ' by the DET generic. A match through the second lookup replaces the id, and the
            ' product group is found from the item type and that id.
            If Not String.Equals(itemType, "Z", StringComparison.OrdinalIgnoreCase) Then
                Dim generic As IGeneric = catalog.FindGeneric(genericItemId)
                If generic Is Nothing Then
                    generic = catalog.FindGeneric(detail.Generic)
                    If generic IsNot Nothing Then
                        genericItemId = generic.GenericItemID
                    End If
                End If
                pg = catalog.FindProductGroup(itemType, genericItemId)
            End If

            ' Without a product group the detail is neither mull nor accessory, and it keeps the
            ' raw item type from the file.
            If pg Is Nothing Then
                detail.IsMull = False
                detail.IsAccessory = False
                detail.ItemType = Me.m_detailData(4)
            Else
                detail.IsMull = pg.IsMull
                detail.IsAccessory = pg.IsAccessory
                detail.ItemType = pg.ProductGroupID
            End If

            detail.GenericCode = genericItemId

            detail.DrawingRequired = StringFunctions.BoolFromString(Me.m_detailData(10))
            detail.DrawingNumber = UnEscape(Me.m_detailData(11))
            detail.Symbol = UnEscape(Me.m_detailData(12))
            Dim qty As Int32
            ' A quantity that cannot be read defaults to 1.
            If Int32.TryParse(Me.m_detailData(13), qty) Then
                detail.Quantity = qty
            Else
                detail.Quantity = 1
            End If
            detail.BaseListPrice = DoubleFromString(Me.m_detailData(14))
            detail.BaseNetPrice = DoubleFromString(Me.m_detailData(15))
            detail.QtyListPrice = DoubleFromString(Me.m_detailData(16))
            detail.QtyNetPrice = DoubleFromString(Me.m_detailData(17))
            detail.MullLocation = UnEscape(Me.m_detailData(18))
            detail.MullPattern = Me.m_detailData(19)
            detail.ParentLineNumber = CInt(Me.m_detailData(20))
            detail.MullLineNumber = CInt(Me.m_detailData(21))
            detail.PictureX = DoubleFromString(Me.m_detailData(22))
            detail.PictureY = DoubleFromString(Me.m_detailData(23))

            Dim drawingName As String
            drawingName = Me.m_detailData(25)
            ' A drawing whose name does not start with the quote number is also treated as custom,
            ' even if the flag in field 26 is off.
            Dim customDraw As Boolean = StringFunctions.BoolFromString(Me.m_detailData(26))
            If (Not customDraw) AndAlso (Not drawingName.StartsWith(Me.m_parent.QuoteNumber, StringComparison.OrdinalIgnoreCase)) Then
                customDraw = True
            End If

            ' Custom drawings are looked for next to the source ETX. If the file is missing and
            ' this is a mull child with both numbers above 0, the name "<quote>-<parent as 3
            ' digits>-<mull as 2 digits>.dxf" is tried: for quote Q1, parent 5 and mull 2 that is
            ' "Q1-005-02.dxf". It is tried next to an .etx source, otherwise in an import-folder
            ' subfolder named after the source.
            If (Not String.IsNullOrEmpty(drawingName)) AndAlso customDraw Then
                Dim drawingFolder As String = Path.GetDirectoryName(m_parent.SourceFile)
                Dim drawingPath As String = Path.Combine(drawingFolder, drawingName)
                If Not File.Exists(drawingPath) Then
                    If detail.ParentLineNumber > 0 AndAlso detail.MullLineNumber > 0 Then
                        If m_parent.SourceFile.EndsWith(".etx", StringComparison.OrdinalIgnoreCase) Then
                            ' Try it with the other common naming convention
                            drawingPath = Path.Combine(drawingFolder, String.Format("{0}-{1}-{2}.dxf", m_parent.QuoteNumber, detail.ParentLineNumber.ToString("000"), detail.MullLineNumber.ToString("00")))
                        Else
                            drawingFolder = Path.Combine(m_settings.ImportFolder, Path.GetFileNameWithoutExtension(m_parent.SourceFile))
                            drawingPath = Path.Combine(drawingFolder, String.Format("{0}-{1}-{2}.dxf", m_parent.QuoteNumber, detail.ParentLineNumber.ToString("000"), detail.MullLineNumber.ToString("00")))
                        End If
                    End If
                End If

                ' The resolved path must lie inside the drawing folder and exist. Its bytes are
                ' then stored on the detail, and BLDrawName points to that name in the temp
                ' folder. Otherwise the catalog's drawings folder is used.
                If IsPathInsideFolder(drawingFolder, drawingPath) AndAlso File.Exists(drawingPath) Then
                    Dim drawingBytes As Byte() = My.Computer.FileSystem.ReadAllBytes(drawingPath)
                    ' An empty drawing file is reported as not found, and the detail gets no
                    ' drawing name.
                    If drawingBytes.Length > 0 Then
                        detail.PictureDXF = drawingBytes
                        drawingBytes = Nothing 'Free up some resources

                        detail.BLDrawName = Path.Combine(Path.GetTempPath(), drawingName)
                    Else
                        m_parent.AddError(String.Format(My.Resources.I18nImportManager.TheCustomDrawingFileWasNotFoundInTheDirectory, detail.LineNumber, detail.MullLineNumber, drawingName))
                        detail.BLDrawName = String.Empty
                    End If
                Else
                    ' Calculate path to the drawing sample directory for the current catalog.
                    detail.BLDrawName = Path.Combine(catalog.CatalogSettings.DrawingsFolder, drawingName)
                End If
            Else
                ' For non-custom drawings, "MULL" and "N/A" are kept as literal names, and any
                ' other name is resolved in the catalog's drawings folder.
                If String.IsNullOrEmpty(drawingName) Then
                    detail.BLDrawName = String.Empty
                ElseIf String.Equals(drawingName, "MULL", StringComparison.OrdinalIgnoreCase) OrElse
                        String.Equals(drawingName, "N/A", StringComparison.OrdinalIgnoreCase) Then
                    detail.BLDrawName = drawingName
                Else
                    ' Calculate path to the drawing sample directory for the current catalog.
                    detail.BLDrawName = Path.Combine(catalog.CatalogSettings.DrawingsFolder, drawingName)
                End If
            End If

            detail.PrintSizeLabel = UnEscape(Me.m_detailData(27))
            detail.PrintSizeDescription1 = UnEscape(Me.m_detailData(28))
            detail.PrintSizeDescription2 = UnEscape(Me.m_detailData(29))

            ' Fields 30 and above are optional. Each is read only when the split DET line is long
            ' enough.
            If UBound(Me.m_detailData) > 30 Then
                If IsNumeric(Me.m_detailData(30)) Then
                    detail.CustomerNetPrice = CDec(Me.m_detailData(30))
                End If
            End If

            If UBound(Me.m_detailData) > 32 Then
                detail.Entity = Me.m_detailData(32)
            End If

            If UBound(Me.m_detailData) > 33 Then
                detail.PriceValid = StringFunctions.BoolFromString(Me.m_detailData(33))
            Else
                ' Without field 33, a price counts as valid only when all four imported prices are
                ' above 0.
                detail.PriceValid = (detail.BaseListPrice > 0.0 And detail.BaseNetPrice > 0.0 And detail.QtyListPrice > 0.0 And detail.QtyNetPrice > 0.0)
            End If

            If UBound(Me.m_detailData) > 34 Then
                detail.SerialNumber = Me.m_detailData(34)
            End If

            If UBound(Me.m_detailData) > 35 Then
                If Not String.IsNullOrEmpty(Me.m_detailData(35)) Then
                    detail.UsesCustomPricing = StringFunctions.BoolFromString(Me.m_detailData(35))
                End If
            End If

            If UBound(Me.m_detailData) > 37 AndAlso detail.ItemType = "Z" Then
                detail.UsesTax1 = StringFunctions.BoolFromString(Me.m_detailData(37))
            Else
                detail.UsesTax1 = True
            End If

            If UBound(Me.m_detailData) > 39 AndAlso detail.ItemType = "Z" Then
                detail.UsesTax2 = StringFunctions.BoolFromString(Me.m_detailData(39))
            Else
                detail.UsesTax2 = detail.UsesTax1
            End If
        End Sub 'DecompileDetailDET

        ''' <summary>
        ''' Both paths are made absolute, and the base gets a trailing separator, so a base of
        ''' "C:\imp" does not match "C:\import\x.dxf". The test ignores case. An empty base means
        ''' the current directory, and any exception gives False.
        ''' </summary>
        Private Shared Function IsPathInsideFolder(baseFolder As String, candidatePath As String) As Boolean
            Try
                If String.IsNullOrEmpty(baseFolder) Then baseFolder = "."
                Dim fullBase As String = Path.GetFullPath(baseFolder)
                If Not fullBase.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                    fullBase &= Path.DirectorySeparatorChar
                End If
                Return Path.GetFullPath(candidatePath).StartsWith(fullBase, StringComparison.OrdinalIgnoreCase)
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Field 1, unescaped, becomes the long description.
        ''' </summary>
        Private Sub DecompileDetailDLD(detail As IDetail)
            On Error GoTo ErrorHandler

            If Not String.IsNullOrEmpty(m_longDescription) Then
                Dim fields() As String
                fields = Split(m_longDescription, ETX_SEP)
                detail.LongDescription = UnEscape(fields(1))
            End If

            Exit Sub
ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("DetailData.DecompileDetailDLD(detail)", detail, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub 'DecompileDetailDLD

        ''' <summary>
        ''' Packs the non-empty fields, except field 0 and field 16, into PrintDetails in order and
        ''' trims the array to the number actually filled. Field 16 becomes the rough opening.
        ''' </summary>
        Private Sub DecompileDetailDPR(detail As IDetail)
            On Error GoTo ErrorHandler

            Dim j As Int32
            If (Not String.IsNullOrEmpty(Me.m_printData)) Then
                Dim fields As String()
                fields = Split(Me.m_printData, ETX_SEP)

                Dim count As Int32
                Dim printDetails() As String = New String(fields.Length - 4) {}
                detail.PrintDetails = printDetails

                count = 0
                For j = 1 To fields.Length - 1
                    If Not j = 16 Then
                        If Not String.IsNullOrEmpty(fields(j)) Then
                            detail.PrintDetails(count) = UnEscape(fields(j))
                            count += 1
                        End If
                    End If
                Next

                'Start - Remove empty print Details
                With detail
                    printDetails = .PrintDetails
                    ' With no non-empty fields, count is 0 and ReDim to 0 To -1 leaves an empty
                    ' array.
                    ReDim Preserve printDetails(0 To (count - 1))
                    .PrintDetails = printDetails
                End With

                detail.RoughOpening = UnEscape(fields(16))

                If UBound(Me.m_detailData) < 38 Then
                    If detail.ItemType = "Z" AndAlso detail.PrintDetails IsNot Nothing AndAlso detail.PrintDetails.Length > 1 Then
                        detail.UsesTax1 = String.IsNullOrEmpty(detail.PrintDetails(1))
                    Else
                        detail.UsesTax1 = True
                    End If

                    detail.UsesTax2 = detail.UsesTax1
                End If
            End If

            Exit Sub
ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("DetailData.DecompileDetailDPR(detail)", detail, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub 'DecompileDetailDPR

        ''' <summary>
        ''' Field 1, unescaped, becomes the detail comments.
        ''' </summary>
        Private Sub DecompileDetailDRC(detail As IDetail)
            On Error GoTo ErrorHandler

            If Not String.IsNullOrEmpty(m_comments) Then
                Dim fields() As String
                fields = Split(m_comments, ETX_SEP)
                detail.Comments = UnEscape(fields(1))
            End If

            Exit Sub
ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("DetailData.DecompileDetailDRC(detail)", detail, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub 'DecompileDetailDRC

        ''' <summary>
        ''' Notes are written only when the detail supplies a notes object.
        ''' </summary>
        Private Sub DecompileDetailDRN(detail As IDetail)
            On Error GoTo ErrorHandler

            If Not String.IsNullOrEmpty(m_notes) Then
                Dim detailNotes As IDetailNotes = detail.DetailNotes
                If detailNotes IsNot Nothing Then
                    Dim fields() As String
                    fields = Split(m_notes, ETX_SEP)
                    detailNotes.Notes = UnEscape(fields(1))
                End If
            End If

            Exit Sub

ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("DetailData.DecompileDetailDRN(detail)", detail, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub 'DecompileDetailDRN

        ''' <summary>
        ''' Trailing separators are removed from the stored field itself. Then the text after the
        ''' record code gets its Entity value set to the detail's entity and is unescaped. The
        ''' version number comes from the EPCDBVersion value up to its first space.
        ''' </summary>
        Private Sub DecompileDetailDRS(detail As IDetail)
            On Error GoTo ErrorHandler

            If Not String.IsNullOrEmpty(m_responseString) Then
                While (m_responseString.EndsWith(ETX_SEP))
                    m_responseString = Left(m_responseString, Len(m_responseString) - 1)
                End While

                If Strings.Len(Me.m_responseString) <= 5 Then
                    detail.ResponseString = String.Empty
                Else
                    Dim tmpData As String
                    Dim dotIndex As Int32
                    tmpData = Mid(Me.m_responseString, 5)
                    detail.ResponseString = UnEscape(ResponseStringFunctions.SetResponseStringValue(tmpData, "Entity", detail.Entity))
                    tmpData = ResponseStringFunctions.GetResponseStringValue(tmpData, "EPCDBVersion", False)
                    dotIndex = InStr(1, tmpData, " ", vbBinaryCompare)
                    If dotIndex > 0 Then
                        tmpData = Mid(tmpData, 1, dotIndex - 1)
                        ' Like patterns use # for one digit. "#.###" is read as it stands, while
                        ' "#.##" gets a 0 inserted after the point, so "5.12" becomes "5.012". Any
                        ' other shape gives 0, and a value with no space leaves the version unset.
                        If tmpData Like "#.###" Then
                            detail.EPCDBVersion = CSng(Val(tmpData))
                        ElseIf tmpData Like "#.##" Then
                            detail.EPCDBVersion = CSng(Val(String.Format("{0}.0{1}", Left(tmpData, 1), Mid(tmpData, 3, 2))))
                        Else
                            detail.EPCDBVersion = 0.0
                        End If
                    End If
                End If
            End If

            Exit Sub
ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("DetailData.DecompileDetailDRS(detail)", detail, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub 'DecompileDetailDRS

        ''' <summary>
        ''' Field 1, unescaped, becomes the short description.
        ''' </summary>
        Private Sub DecompileDetailDSD(detail As IDetail)
            On Error GoTo ErrorHandler

            If Not String.IsNullOrEmpty(m_shortDescription) Then
                Dim fields() As String
                fields = Split(m_shortDescription, ETX_SEP)
                detail.ShortDescription = UnEscape(fields(1))
            End If

            Exit Sub
ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("DetailData.DecompileDetailDSD(detail)", detail, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub 'DecompileDetailDSD

        ''' <summary>
        ''' Field 1 is copied as it stands, without UnEscape.
        ''' </summary>
        Private Sub DecompileDetailPFM(detail As IDetail)
            On Error GoTo ErrorHandler

            If Not String.IsNullOrEmpty(Me.m_perfectFitMeasurements) Then
                Dim fields() As String
                fields = Split(Me.m_perfectFitMeasurements, ETX_SEP)
                detail.PerfectFitData = fields(1)
            End If

            Exit Sub
ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("DetailData.DecompileDetailPFM(detail)", detail, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub 'DecompileDetailPFM

        ''' <summary>
        ''' Reads "count:v,v,...". It builds a 7-row array with count + 1 columns and fills it from
        ''' the values taken in groups of 8, where the first seven of each group fill one column and
        ''' the eighth is dropped. For "2:a,b,c,d,e,f,g,h,i", a to g fill column 0, h is skipped,
        ''' and i goes to row 0 of column 1. Text without a colon gives Nothing.
        ''' </summary>
        Private Function DecompileRadiusLitesInfo(data As String) As Object
            On Error GoTo ErrorHandler

            DecompileRadiusLitesInfo = Nothing

            If Not String.IsNullOrEmpty(data) Then
                Dim listIndex As Int32
                Dim colIndex As Int32
                Dim entryIndex As Int32 = InStr(1, data, ":", vbTextCompare)
                If entryIndex > 0 Then
                    Dim radArray As Object(,)
                    Dim subIndex As Int32
                    Dim listData As String = Mid(data, 1, entryIndex - 1)
                    Dim sdata As String()
                    ' Val reads the leading number of the count, so non-numeric text gives 0 and a
                    ' single column.
                    Dim listCount As Int32 = CInt(Val(listData))
                    listData = Mid(data, entryIndex + 1)
                    ReDim radArray(6, listCount)
                    sdata = Split(listData, ",")
                    For listIndex = 0 To sdata.Length - 1
                        subIndex = (listIndex Mod 8) ' should be a 0 - 6 index
                        colIndex = CInt((listIndex - subIndex) / 8)
                        If subIndex >= 0 AndAlso subIndex <= 6 Then
                            radArray(subIndex, colIndex) = sdata(listIndex)
                        End If
                    Next listIndex
                    DecompileRadiusLitesInfo = radArray
                End If
            End If

            Exit Function

ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("DetailData.DecompileRadiusLitesInfo(data)", data, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Function 'DecompileRadiusLitesInfo

#End Region '  Decompile Methods 

#End Region '  Detail Data Handling 
    End Class

    Friend NotInheritable Class ProdIncidentData
        Private m_incidentData As String
        Private m_comments As String

        Friend Sub New(incidentData As String)
            m_incidentData = incidentData
        End Sub

        Public ReadOnly Property PRI() As String
            Get
                Return m_incidentData
            End Get
        End Property

        Public Property PRC() As String
            Get
                Return m_comments
            End Get
            Set
                m_comments = Value
            End Set
        End Property

        ''' <summary>
        ''' Splits the PRI line and passes its fields to the service case in the order 11, 10, 4, 3,
        ''' 2, 6, 8, 1, 7, 5, 9. Field 11 is the catalog GUID (empty keeps Guid.Empty), field 4 the
        ''' quantity (0 when unreadable), field 8 the item type (1 when unreadable), and field 9
        ''' goes through CDate, whose failure returns Nothing through the handler.
        ''' </summary>
        Private Function CreateServiceOrderPRI(serviceCase As IServiceCase) As IProductIncident
            Dim catalogId As Guid = Nothing
            On Error GoTo ErrorHandler

            Dim productIncident As IProductIncident = Nothing
            If Not String.IsNullOrEmpty(m_incidentData) Then
                Dim fields As String()
                fields = Split(m_incidentData, ETX_SEP)
                Dim qty As Int32
                Int32.TryParse(fields(4), qty)
                Dim itemType As Int32
                If Not Int32.TryParse(fields(8), itemType) Then
                    itemType = 1
                End If

                If Not String.IsNullOrEmpty(fields(11)) Then
                    catalogId = New Guid(fields(11))
                End If
                productIncident = serviceCase.ProductIncidents.Add(catalogId, fields(10),
                    qty, fields(3), fields(2), fields(6), itemType, fields(1), UnEscape(fields(7)),
                    fields(5), CDate(fields(9)), Nothing)
            End If

            Return productIncident

ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("ProdIncidentData.CreateServiceOrderPRI(serviceCase)", serviceCase, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

            Return Nothing
        End Function 'CreateServiceOrderPRI

        ''' <summary>
        ''' The incident is created first, and its comments come from the PRC line afterwards.
        ''' </summary>
        Friend Sub CreateProductIncident(serviceCase As IServiceCase)
            On Error GoTo ErrorHandler

            Dim prodIncident As IProductIncident
            prodIncident = Me.CreateServiceOrderPRI(serviceCase)
            Me.DecompileServiceOrderPRC(prodIncident)

            Exit Sub

ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("ProdIncidentData.CreateProductIncident(serviceCase)", serviceCase, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub

        ''' <summary>
        ''' Field 1 of the PRC line, unescaped, becomes the incident's comments.
        ''' </summary>
        Private Sub DecompileServiceOrderPRC(prodIncident As IProductIncident)
            On Error GoTo ErrorHandler

            If Not String.IsNullOrEmpty(m_comments) Then
                Dim fields() As String
                fields = Split(m_comments, ETX_SEP)
                prodIncident.Comments = UnEscape(fields(1))
            End If

            Exit Sub

ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume

            HuntERR31.ErrorIn("ProdIncidentData.DecompileServiceOrderPRC(prodIncident)", prodIncident, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Sub
    End Class

#End Region 'Nested Classes 
End Class
