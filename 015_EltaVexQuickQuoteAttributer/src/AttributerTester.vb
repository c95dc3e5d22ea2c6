' Checks generated catalog items against the expected values in a text file and reports the lines
' that differ. InitializeObject must run first. It loads the semicolon header (catalog GUID, price
' version, customer number) and the caret-separated data lines into masItems, resolves the
' catalog, sizes masResults and sets mlCurLine to -1. RunTest then calls TestNextLine once per
' data line: each call advances mlCurLine, builds an item from the line's response string through
' the attributer engine, compares its price, attribute string and descriptions with the expected
' ones, and stores one row through AddResult. Save and the Get methods read those rows by line
' index, while IsValidTestFile stands apart and only inspects a file's header and first data line.
Imports System.IO
Imports System.Text
Imports EltaVex.Attributer.Common
Imports EltaVex.QuickQuote.Common
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

''' <summary>
''' Holds one test run: the loaded lines, the chosen comparisons, the resolved catalog and one
''' result row per line, all replaced by each InitializeObject call.
''' </summary>
Friend Class AttributerTester
#Region " EFields "
    ''' <summary>
    ''' Field positions in a caret-separated data line; _Min and _Max bound the seven fields, and
    ''' IsValidTestFile requires the split's upper bound to equal _Max.
    ''' </summary>
    Private Enum EFileColumns
        _Min = 0
        ItemNumber = 0
        Generic = 1
        ResponseString = 2
        AttributeString = 3
        TitanPrice = 4
        ShortDescription = 5
        FullDescription = 6
        _Max = 6
    End Enum
    ''' <summary>
    ''' First index of masResults; InitializeObject sizes that dimension with _Max, giving four text
    ''' cells per tested line.
    ''' </summary>
    Private Enum EResultColumns
        _Min = 0
        Description = 0
        Status = 1
        Detail = 2
        OriginalLine = 3
        _Max = 3
    End Enum
    ''' <summary>
    ''' Outcome of one line. Matched is 0, so a line whose enabled checks all pass keeps the default
    ''' value of leStatus and gets no detail text.
    ''' </summary>
    Private Enum EStatus
        Matched = 0
        InvalidTitanPrice = 1
        EntityDoesntExist = 2
        GenericDoesntExist = 3
        CouldNotCreateItem = 4
        NotReadyToPrice = 5
        PricingFailed = 6
        PricesDontMatch = 7
        AttributeStringsDontMatch = 8
        ShortDescriptionsDontMatch = 9
        FullDescriptionsDontMatch = 10
    End Enum
#End Region
    ''' <summary>
    ''' Trimmed data lines in file order, with the header and comment lines left out; line i here is
    ''' column i of masResults.
    ''' </summary>
    Private masItems As String()
    ''' <summary>
    ''' Results laid out as (EResultColumns, line index). A row whose Detail cell is empty is what
    ''' Save counts as passed.
    ''' </summary>
    Private masResults As String(,)
    ''' <summary>
    ''' Each of these four flags turns one comparison on in TestNextLine; a failed InitializeObject
    ''' clears them all.
    ''' </summary>
    Private mbTestAttributeString As Boolean
    Private mbTestFullDescription As Boolean
    Private mbTestShortDescription As Boolean
    Private mbTestPricing As Boolean
    ''' <summary>
    ''' When set, a price difference of up to 5.00 after rounding to cents is not reported as a
    ''' mismatch.
    ''' </summary>
    Private mbIgnorePriceDiffOf5Dollars As Boolean
    ''' <summary>
    ''' Catalog resolved from the header GUID; TestNextLine looks entities and generics up in it and
    ''' passes it to the engine.
    ''' </summary>
    Private mrCatalog As ICatalog
    Private mrEntity As IEntity
    ''' <summary>
    ''' Index of the line tested last; InitializeObject sets -1 so the first TestNextLine call tests
    ''' index 0.
    ''' </summary>
    Private mlCurLine As Integer
    ''' <summary>
    ''' Header fields two and three: the price version goes to the engine for every item, and the
    ''' customer number is set on each created item.
    ''' </summary>
    Private msPriceVersion As String
    Private m_customerNumber As String
    ''' <summary>
    ''' Header field one exactly as read, kept so Save can write the header back; InitializeObject
    ''' also parses it as the catalog GUID.
    ''' </summary>
    Private msCatalog As String

#Region " Properties "
    Public ReadOnly Property Catalog() As ICatalog
        Get
            Return mrCatalog
        End Get
    End Property
    ''' <summary>
    ''' -1 before the first test; once RunTest finishes it equals LineCount - 1.
    ''' </summary>
    Public ReadOnly Property CurrentLine() As Integer
        Get
            Return mlCurLine
        End Get
    End Property
    Public ReadOnly Property LineCount() As Integer
        Get
            ' Reads masItems, so it needs InitializeObject first; after a failed load masItems has
            ' upper bound -1 and this gives 0.
            Return UBound(masItems) + 1
        End Get
    End Property
    Public ReadOnly Property PriceVersion() As String
        Get
            Return msPriceVersion
        End Get
    End Property
#End Region
#Region " Public Methods "
    ''' <summary>
    ''' Line indexes are 0-based like masItems; a line not yet tested returns Nothing because its
    ''' row has not been written.
    ''' </summary>
    Public Function GetDescription(ByVal ilLine As Integer) As String
        Return masResults(EResultColumns.Description, ilLine)
    End Function
    Public Function GetDetail(ByVal ilLine As Integer) As String
        Return masResults(EResultColumns.Detail, ilLine)
    End Function
    ''' <summary>
    ''' Returns the status sentence AddResult produced from the line's EStatus value.
    ''' </summary>
    Public Function GetStatus(ByVal ilLine As Integer) As String
        Return masResults(EResultColumns.Status, ilLine)
    End Function
    ''' <summary>
    ''' Returns 0 on success, or 1 when the file is missing, 2 when the header is absent or lacks
    ''' exactly three ";" fields, 3 when the catalog GUID finds no catalog, and 4 when no data lines
    ''' follow the header. A header GUID that New Guid cannot parse raises an error that goes to
    ''' ErrorHandler instead of yielding a code.
    ''' </summary>
    Public Function InitializeObject(ByVal isInputFile As String, _
                                     ByVal ibTestAttributeString As Boolean, _
                                     ByVal ibTestFullDescription As Boolean, _
                                     ByVal ibTestShortDescription As Boolean, _
                                     ByVal ibTestPricing As Boolean, _
                                     ByVal ibIgnorePriceDiffOf5Dollars As Boolean) As Integer
        On Error GoTo ErrorHandler

        Dim lasLines() As String
        Dim lasSplit() As String
        Dim lbHeaderFound As Boolean
        Dim llError As Integer
        Dim llLineCount As Integer
        Dim lsCatalog As String
        Dim lsCurLine As String
        Dim lsText As String

        If (File.Exists(isInputFile) = False) Then
            llError = 1
        Else
            'Save our parameters
            mbTestAttributeString = ibTestAttributeString
            mbTestFullDescription = ibTestFullDescription
            mbTestShortDescription = ibTestShortDescription
            mbTestPricing = ibTestPricing
            mbIgnorePriceDiffOf5Dollars = ibIgnorePriceDiffOf5Dollars

            'walk the input file & get our list of responses to test
            lsText = My.Computer.FileSystem.ReadAllText(isInputFile)
            ' Only CR LF pairs break lines here, so a file that separates lines with bare LF is
            ' read as a single line.
            lasLines = Split(lsText, vbCrLf)
            ' Reset so that a file with no header leaves lasSplit as Nothing, and the previous
            ' run's items are dropped before new ones are added.
            lasSplit = Nothing
            masItems = Nothing
            llLineCount = 0

            lbHeaderFound = False

            For Each lsCurLine In lasLines
                If (String.IsNullOrEmpty(lsCurLine) = False) Then
                    ' The quote test runs on the untrimmed line, so an indented line starting with
                    ' spaces and then a quote is taken as data.
                    If (lsCurLine.StartsWith("'")) Then
                        'comment; ignore it
                    Else
                        'is this the header line of the file?
                        If (lbHeaderFound = False) Then
                            'yes, parse the line
                            lasSplit = Split(lsCurLine, ";")
                            ' Only the first non-blank, non-comment line is the header; every
                            ' later one is a data line.
                            lbHeaderFound = True
                        Else
                            'no, this is a line we need to test
                            ReDim Preserve masItems(llLineCount)
                            ' Only data lines are trimmed; the header fields are used as split,
                            ' spaces included.
                            masItems(llLineCount) = Trim(lsCurLine)
                            llLineCount = llLineCount + 1
                        End If
                    End If
                End If
            Next lsCurLine

            'fill in the information from the header of the file
            If (lasSplit Is Nothing) OrElse (lasSplit.Length <> 3) Then
                llError = 2
            Else
                ' The same field is kept as text for Save and converted to a Guid just below.
                lsCatalog = lasSplit(0)
                msCatalog = lsCatalog
                msPriceVersion = lasSplit(1)
                m_customerNumber = lasSplit(2)

                ' The first header field must be a GUID string; the catalog manager's Catalogs
                ' collection is indexed by it.
                mrCatalog = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(New Guid(lsCatalog))
                If (mrCatalog Is Nothing) Then
                    llError = 3
                End If
            End If

            ' Checked last, so with no data lines code 4 replaces a 2 or 3 set above.
            If (masItems Is Nothing OrElse masItems.Length = 0) Then
                llError = 4
            End If
        End If

        ' Any nonzero code converts to True. On failure the flags are cleared and both arrays
        ' become empty, so LineCount gives 0 and TestNextLine stops at once.
        If (llError) Then
            ReDim masItems(-1)
            ' Upper bound -1 in the second dimension gives zero rows, which Save and TestNextLine
            ' read as nothing tested.
            ReDim masResults(1, -1)
            mbTestAttributeString = False
            mbTestFullDescription = False
            mbTestShortDescription = False
            mbTestPricing = False
            mbIgnorePriceDiffOf5Dollars = False
            mrCatalog = Nothing
            mrEntity = Nothing
        Else
            'setup the results array & init the current line
            ReDim masResults(EResultColumns._Max, UBound(masItems))
        End If

        ' Set on both paths so every run starts again from index 0.
        mlCurLine = -1
        Return llError

ErrorHandler:
        ' Resume retries the statement that raised the error when ErrMustStop returns True.
        If (ErrMustStop()) Then Resume
        ErrorIn("AttributerTester.InitializeObject(isInputFile,ibTestAttributeString,ibTestFullDescription,ibTestShortDescription,ibTestPricing,ibIgnorePriceDiffOf5Dollars)", New Object() {isInputFile, ibTestAttributeString, ibTestFullDescription, ibTestShortDescription, ibTestPricing, ibIgnorePriceDiffOf5Dollars}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
    ''' <summary>
    ''' Checks only the header and the first data line, skipping blank and comment lines before
    ''' each. The header passes when it has exactly three ";" fields and the first field is not
    ''' empty. The data line passes when it has seven "^" fields and a numeric price.
    ''' An empty file fails, because Split on a missing line gives one empty field.
    ''' </summary>
    Public Function IsValidTestFile(ByVal isFilePath As String) As Boolean
        On Error GoTo ErrorHandler

        Dim lasData As String()
        Dim lbStreamOpen As Boolean
        Dim lsLine As String

        Using lrFile As StreamReader = My.Computer.FileSystem.OpenTextFileReader(isFilePath)
            'find the first line of data to verify
            lsLine = lrFile.ReadLine()
            ' Skips blank and comment lines but stops at end of stream, so a blank or comment last
            ' line is still the one checked.
            While (((String.IsNullOrEmpty(lsLine)) OrElse (lsLine.StartsWith("'"))) AndAlso (Not lrFile.EndOfStream))
                lsLine = lrFile.ReadLine()
            End While

            'verify the header line is present
            lasData = Split(lsLine, ";")
            ' An upper bound of 2 means exactly three ";" fields; an empty first field fails as
            ' well, since it should hold the catalog GUID.
            If (UBound(lasData) <> 2) Then
                ' lbStreamOpen carries the validity result, not the state of the stream.
                lbStreamOpen = False
            ElseIf (Len(lasData(0)) = 0) Then
                lbStreamOpen = False
            Else
                lbStreamOpen = True
            End If

            'only verify the 1st instance of data if we made it past the header
            If (lbStreamOpen) Then
                ' When the header is the last line, ReadLine returns Nothing, the split below
                ' gives one field, and the file fails.
                lsLine = lrFile.ReadLine()
                While (((String.IsNullOrEmpty(lsLine)) OrElse (lsLine.StartsWith("'"))) AndAlso (Not lrFile.EndOfStream))
                    lsLine = lrFile.ReadLine()
                End While

                lasData = Split(lsLine, "^")
                ' _Max is 6, so exactly seven "^" fields are required; extra carets fail just as
                ' missing ones do.
                If (UBound(lasData) <> EFileColumns._Max) Then
                    lbStreamOpen = False
                ElseIf (Not IsNumeric(lasData(EFileColumns.TitanPrice))) Then
                    lbStreamOpen = False
                Else
                    lbStreamOpen = True
                End If
            End If

            'close the stream since we're done with it
            lrFile.Close()
        End Using

        ' Lines after the first data line are never read, so a later malformed line still passes
        ' here and only fails in TestNextLine.
        Return lbStreamOpen

ErrorHandler:
        If (ErrMustStop()) Then Resume
        ErrorIn("AttributerTester.IsValidTestFile", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
    ''' <summary>
    ''' Expects a successful InitializeObject, because the header line is written from the
    ''' header values it loaded. Any existing file at isFilePath is replaced.
    ''' </summary>
    Public Sub Save(ByVal isFilePath As String)
        On Error GoTo ErrorHandler

        Dim llFailedTests As Integer
        Dim llTests As Integer

        'remove the existing result file
        If (File.Exists(isFilePath) = True) Then
            ' The file is opened below with append set to False, so the old contents are gone
            ' either way.
            File.Delete(isFilePath)
        End If

        'write the results to the specified file
        Using lrOutput As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(isFilePath, False)
            'write the header line first
            lrOutput.WriteLine(String.Format("{0};{1};{2}", msCatalog, msPriceVersion, m_customerNumber))
            ' A blank line separates the header from the first result block.
            lrOutput.WriteLine("")

            'walk the list of tested items, writing each to the file
            For X As Integer = LBound(masResults, 2) To UBound(masResults, 2)
                'is this a result line?
                If (String.IsNullOrEmpty(masResults(EResultColumns.Detail, X)) = False) Then
                    'yes, output the results of testing the line
                    lrOutput.WriteLine(masResults(EResultColumns.OriginalLine, X))
                    lrOutput.WriteLine(String.Format("'{0}", masResults(EResultColumns.Description, X)))
                    lrOutput.WriteLine(String.Format("'{0}", masResults(EResultColumns.Status, X)))
                    ' Each row of the detail block already begins with a quote and ends with CR
                    ' LF, so WriteLine adds one more empty line.
                    lrOutput.WriteLine(masResults(EResultColumns.Detail, X))
                    lrOutput.WriteLine("")
                Else
                    'this passed
                    llFailedTests = llFailedTests + 1
                End If
            Next X

            'get the total number of lines tested
            llTests = (UBound(masResults, 2) - LBound(masResults, 2)) + 1

            'finish by outputting the test stats
            lrOutput.WriteLine(String.Format("' {0}/{1} ({2}%) lines were tested without issues.", llFailedTests, llTests, (llFailedTests / llTests * 100).ToString("0.00")))

            'close the stream since we're done with it
            lrOutput.Close()
        End Using

        Exit Sub
ErrorHandler:
        If (ErrMustStop()) Then Resume
        ErrorIn("AttributerTester.Save(isFilePath)", isFilePath, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Tests every line from mlCurLine + 1 onward, so calling it again without a new
    ''' InitializeObject finds nothing left. TestNextLine has no handler of its own, so an error
    ''' raised while testing a line is handled here.
    ''' </summary>
    Public Sub RunTest()
        On Error GoTo ErrorHandler

        'test the next line until we're finished
        Do Until (TestNextLine() = False)
        Loop

        Exit Sub
ErrorHandler:
        If (ErrMustStop()) Then Resume
        ErrorIn("AttributerTester.RunTest", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
#End Region
#Region " Private Methods "
    ''' <summary>
    ''' Tests the line after mlCurLine and returns False only when no line is left. Each tested line
    ''' gets a row through AddResult, whether it fails lookup, creation or comparison, or passes.
    ''' </summary>
    Private Function TestNextLine() As Boolean
        Const lscFieldDelimiter As String = "^"

        Dim lasFields As String()
        Dim lbResult As Boolean
        Dim ldFormattedTitanPrice As Double
        Dim ldPriceDiff As Double
        Dim ldTitanPrice As Double
        Dim leStatus As EStatus
        Dim llDelimiter As Integer
        Dim llEntityStart As Integer
        Dim lrNewItem As ILineItem
        Dim lsAttributeString As String
        Dim lsCustomerEPCID As String
        Dim lsDetail As String
        Dim lsEntityID As String
        Dim lsLineRead As String
        Dim lsManufacturerEPCID As String
        Dim lsNewItemAttributeString As String
        Dim lsNewItemFullDesc As String
        Dim lsNewItemShortDesc As String
        Dim lsResponseString As String
        Dim lsTitanFullDesc As String
        Dim lsTitanShortDesc As String

        lsDetail = String.Empty

        'get the next line from the file & see if it's past our last line to load
        If ((mlCurLine + 1 > UBound(masItems)) OrElse (mlCurLine + 1 < LBound(masItems))) Then
            'yes, return that we're not continuing
            lbResult = False
        Else
            'no, we're continuing
            lbResult = True
            ' Advanced before any result is stored, because AddResult writes to row mlCurLine.
            mlCurLine = mlCurLine + 1
            lsLineRead = masItems(mlCurLine)

            'get the data from the input line
            lasFields = Split(lsLineRead, lscFieldDelimiter)
            ' The data line needs at least seven caret fields; with fewer, these indexes raise an
            ' error.
            lsCustomerEPCID = lasFields(EFileColumns.ItemNumber)
            lsManufacturerEPCID = lasFields(EFileColumns.Generic)
            lsResponseString = lasFields(EFileColumns.ResponseString)
            lsAttributeString = lasFields(EFileColumns.AttributeString)
            ' CDbl raises an error on a non-numeric price; IsValidTestFile checks the price only
            ' on the first data line.
            ldTitanPrice = CDbl(lasFields(EFileColumns.TitanPrice))
            ' Spaces are stripped from the expected and the generated descriptions alike, so the
            ' description comparisons ignore spacing.
            lsTitanShortDesc = Replace(lasFields(EFileColumns.ShortDescription), " ", "")
            lsTitanFullDesc = Replace(lasFields(EFileColumns.FullDescription), " ", "")

            'get the entity name from the response string
            llEntityStart = InStr(1, lsResponseString, "entity=", vbTextCompare)
            If (llEntityStart = 0) Then
                ' With no entity in the response string, the empty ID is still looked up below.
                lsEntityID = String.Empty
            Else
                ' Skips the seven characters of "entity=". For "size=10,entity=ABC,color=red" the
                ' match is at 9, the value starts at 16, the comma is at 19, and Mid takes three
                ' characters, "ABC".
                llEntityStart = llEntityStart + 7

                'get the entity name from the response string
                llDelimiter = InStr(llEntityStart, lsResponseString, ",")
                ' The value must be followed by a comma; with none, InStr returns 0, the length
                ' goes negative and Mid raises an error.
                lsEntityID = Mid(lsResponseString, llEntityStart, llDelimiter - llEntityStart)
            End If

            'lookup the entity that matches the response string
            If (mrCatalog.Entities(lsEntityID) Is Nothing) Then
                'entity doesn't exist in Titan OR a response string to Titan entity translation doesn't exist
                leStatus = EStatus.EntityDoesntExist

                ' Detail layout shared by every failure branch: each labelled row begins with a
                ' quote and ends with CR LF, and N/A marks values that were never generated.
                lsDetail = String.Format("'Item Number:                    {1}{0}'  Generic:                      {2}{0}'  Response String:              {3}{0}'  Titan Price:                  {4}{0}'  Generated Price:              {5}{0}'  Titan Attribute String:       {6}{0}'  Generated Attribute String:   {7}{0}'  Titan Short Description:      {8}{0}'  Generated Short Description:  {9}{0}'  Titan Full Description:       {10}{0}'  Generated Full Description:   {11}{0}", vbCrLf, lsCustomerEPCID, lsManufacturerEPCID, lsResponseString, FormatCurrency(ldTitanPrice, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), "N/A", lsAttributeString, "N/A", lsTitanShortDesc, "N/A", lsTitanFullDesc, "N/A")
                ' The description is the literal "Unknown" because no item was created to supply
                ' one.
                AddResult("Unknown", leStatus, lsDetail, lsLineRead)
            ElseIf (mrCatalog.FindGeneric(lsManufacturerEPCID) Is Nothing) Then
                'manufacturer EPCID not linked to a Titan generic (forget Titan Response String->Entity translation) OR generic doesn't exist in Titan
                leStatus = EStatus.GenericDoesntExist

                lsDetail = String.Format("'Item Number:                    {1}{0}'  Generic:                      {2}{0}'  Response String:              {3}{0}'  Titan Price:                  {4}{0}'  Generated Price:              {5}{0}'  Titan Attribute String:       {6}{0}'  Generated Attribute String:   {7}{0}'  Titan Short Description:      {8}{0}'  Generated Short Description:  {9}{0}'  Titan Full Description:       {10}{0}'  Generated Full Description:   {11}{0}", vbCrLf, lsCustomerEPCID, lsManufacturerEPCID, lsResponseString, FormatCurrency(ldTitanPrice, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), "N/A", lsAttributeString, "N/A", lsTitanShortDesc, "N/A", lsTitanFullDesc, "N/A")
                AddResult("Unknown", leStatus, lsDetail, lsLineRead)
            Else
                'create a new item, using the response string
                ldFormattedTitanPrice = CDec(FormatCurrency(ldTitanPrice, 2, TriState.True, TriState.UseDefault, TriState.UseDefault))

                ' Stays Nothing when the engine returns no item without throwing, which leaves the
                ' Error Description row empty.
                Dim exceptionText As String = Nothing

                Try
                    ' Any exception is caught and its text kept, so the line is reported as
                    ' CouldNotCreateItem and the run goes on to the next line.
                    lrNewItem = AttributerProperty.AttributerEngine.NewLineItemByResponseString(mrCatalog, lsEntityID, msPriceVersion, String.Empty, True, String.Empty, String.Empty, String.Empty, lsManufacturerEPCID, lsResponseString, PrecedenceTypes.ResponseStringIsTranslated, Nothing, String.Empty, 0, 0, New AttributerSettings(True, True, True, OperatingModes.Process))
                Catch ex As Exception
                    exceptionText = ex.ToString()
                End Try
                If (lrNewItem Is Nothing) Then
                    'the item could not be created
                    lsDetail = String.Format("'Item Number:                    {1}{0}'  Generic:                      {2}{0}'  Response String:              {3}{0}'  Titan Price:                  {4}{0}'  Generated Price:              {5}{0}'  Titan Attribute String:       {6}{0}'  Generated Attribute String:   {7}{0}'  Titan Short Description:      {8}{0}'  Generated Short Description:  {9}{0}'  Titan Full Description:       {10}{0}'  Generated Full Description:   {11}{0}'  Error Description:            {12}{0}", vbCrLf, lsCustomerEPCID, lsManufacturerEPCID, lsResponseString, FormatCurrency(ldTitanPrice, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), "N/A", lsAttributeString, "N/A", lsTitanShortDesc, "N/A", lsTitanFullDesc, "N/A", exceptionText)
                    leStatus = EStatus.CouldNotCreateItem
                    AddResult("Unknown", leStatus, lsDetail, lsLineRead)
                Else
                    ' The customer number from the header is set before attributes are checked and
                    ' the descriptions read.
                    lrNewItem.CustomerID = m_customerNumber
                    lrNewItem.CheckAllAttributes(True)
                    ' The generated descriptions are read whether or not the description tests are
                    ' on, since the failure details print them.
                    lsNewItemShortDesc = Replace(lrNewItem.GetShortDescription(), " ", "")
                    lsNewItemFullDesc = Replace(lrNewItem.GetLongDescription(), " ", "")

                    'price the item
                    If (mbTestPricing = True) Then
                        ' The Titan price was rounded to cents through currency formatting just
                        ' before creation, so 0.004 counts as zero here and 19.999 becomes 20.
                        If (ldFormattedTitanPrice = 0) Then
                            'the item's price in Titan is zero
                            leStatus = EStatus.InvalidTitanPrice

                            lsDetail = String.Format("'Item Number:                    {1}{0}'  Generic:                      {2}{0}'  Response String:              {3}{0}'  Titan Price:                  {4}{0}'  Generated Price:              {5}{0}'  Titan Attribute String:       {6}{0}'  Generated Attribute String:   {7}{0}'  Titan Short Description:      {8}{0}'  Generated Short Description:  {9}{0}'  Titan Full Description:       {10}{0}'  Generated Full Description:   {11}{0}", vbCrLf, lsCustomerEPCID, lsManufacturerEPCID, lsResponseString, FormatCurrency(ldTitanPrice, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), "N/A", lsAttributeString, "N/A", lsTitanShortDesc, "N/A", lsTitanFullDesc, "N/A")
                            ' This row is rewritten by the final AddResult for the item, which
                            ' keeps this status unless a later check fails.
                            AddResult("Unknown", leStatus, lsDetail, lsLineRead)
                        Else
                            If (Not lrNewItem.IsReadyToBePriced) Then
                                'the item could not be priced
                                leStatus = EStatus.NotReadyToPrice

                                lsDetail = String.Format("'Item Number:                    {1}{0}'  Generic:                      {2}{0}'  Response String:              {3}{0}'  Titan Price:                  {4}{0}'  Generated Price:              {5}{0}'  Titan Attribute String:       {6}{0}'  Generated Attribute String:   {7}{0}'  Titan Short Description:      {8}{0}'  Generated Short Description:  {9}{0}'  Titan Full Description:       {10}{0}'  Generated Full Description:   {11}{0}", vbCrLf, lsCustomerEPCID, lsManufacturerEPCID, lsResponseString, FormatCurrency(ldTitanPrice, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), "N/A", lsAttributeString, lrNewItem.GetAttributeString, lsTitanShortDesc, lsNewItemShortDesc, lsTitanFullDesc, lsNewItemFullDesc)

                                Dim messageBuilder As New StringBuilder
                                ' Gathers each invalid attribute as "Name (message)", comma
                                ' separated, for example "A (m1), B (m2)".
                                For Each attr As IAttribute In lrNewItem.MIDEVIOAttributes
                                    If (Not attr.IsValid) Then
                                        If (messageBuilder.Length > 0) Then
                                            messageBuilder.Append(", ")
                                        End If
                                        messageBuilder.AppendFormat("{0} ({1})", attr.Name, attr.ErrorMessage)
                                    End If
                                Next
                                If (messageBuilder.Length <> 0) Then
                                    ' Appended after the block's final CR LF, so this row has no
                                    ' leading quote.
                                    lsDetail = String.Format("{0}Invalid Attributes: {1}{2}", lsDetail, messageBuilder.ToString, vbCrLf)
                                End If
                            Else
                                If (Not lrNewItem.PriceIt) Then
                                    'pricing on the line failed
                                    leStatus = EStatus.PricingFailed

                                    lsDetail = String.Format("'Item Number:                    {1}{0}'  Generic:                      {2}{0}'  Response String:              {3}{0}'  Titan Price:                  {4}{0}'  Generated Price:              {5}{0}'  Titan Attribute String:       {6}{0}'  Generated Attribute String:   {7}{0}'  Titan Short Description:      {8}{0}'  Generated Short Description:  {9}{0}'  Titan Full Description:       {10}{0}'  Generated Full Description:   {11}{0}", vbCrLf, lsCustomerEPCID, lsManufacturerEPCID, lsResponseString, FormatCurrency(ldTitanPrice, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), "N/A", lsAttributeString, lrNewItem.GetAttributeString, lsTitanShortDesc, lsNewItemShortDesc, lsTitanFullDesc, lsNewItemFullDesc)
                                Else
                                    ' The two prices are compared as formatted currency text, so
                                    ' differences small enough to round to the same cents count as
                                    ' equal.
                                    If Not FormatCurrency(lrNewItem.ListUnitPrice, 2, TriState.True, TriState.UseDefault, TriState.UseDefault) = FormatCurrency(ldFormattedTitanPrice, 2, TriState.True, TriState.UseDefault, TriState.UseDefault) Then
                                        If (mbIgnorePriceDiffOf5Dollars) Then
                                            ldPriceDiff = lrNewItem.ListUnitPrice - ldFormattedTitanPrice
                                            ' Only a rounded difference above 5.00 is reported:
                                            ' against 100.00, a generated 104.99 or 105.00 passes
                                            ' and 105.01 fails.
                                            If (CDec(FormatCurrency(Math.Abs(ldPriceDiff), 2, TriState.True, TriState.UseDefault, TriState.UseDefault)) > 5D) Then
                                                'pricing on the line failed
                                                leStatus = EStatus.PricesDontMatch

                                                lsDetail = String.Format("'Item Number:                    {1}{0}'  Generic:                      {2}{0}'  Response String:              {3}{0}'  Titan Price:                  {4}{0}'  Generated Price:              {5}{0}'  Titan Attribute String:       {6}{0}'  Generated Attribute String:   {7}{0}'  Titan Short Description:      {8}{0}'  Generated Short Description:  {9}{0}'  Titan Full Description:       {10}{0}'  Generated Full Description:   {11}{0}", vbCrLf, lsCustomerEPCID, lsManufacturerEPCID, lsResponseString, FormatCurrency(ldTitanPrice, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), FormatCurrency(lrNewItem.ListUnitPrice, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), lsAttributeString, lrNewItem.GetAttributeString, lsTitanShortDesc, lsNewItemShortDesc, lsTitanFullDesc, lsNewItemFullDesc)
                                            End If
                                        Else
                                            'pricing on the line failed
                                            leStatus = EStatus.PricesDontMatch

                                            lsDetail = String.Format("'Item Number:                    {1}{0}'  Generic:                      {2}{0}'  Response String:              {3}{0}'  Titan Price:                  {4}{0}'  Generated Price:              {5}{0}'  Titan Attribute String:       {6}{0}'  Generated Attribute String:   {7}{0}'  Titan Short Description:      {8}{0}'  Generated Short Description:  {9}{0}'  Titan Full Description:       {10}{0}'  Generated Full Description:   {11}{0}", vbCrLf, lsCustomerEPCID, lsManufacturerEPCID, lsResponseString, FormatCurrency(ldTitanPrice, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), FormatCurrency(lrNewItem.ListUnitPrice, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), lsAttributeString, lrNewItem.GetAttributeString, lsTitanShortDesc, lsNewItemShortDesc, lsTitanFullDesc, lsNewItemFullDesc)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    'test that the attribute strings match
                    lsNewItemAttributeString = lrNewItem.GetAttributeString()
                    ' Each later check that fails overwrites leStatus and lsDetail, so the last
                    ' failing check wins, in the order pricing, attribute string, short
                    ' description, full description.
                    If (mbTestAttributeString) Then
                        ' Compared exactly as given, without the space stripping used for the
                        ' descriptions.
                        If (StrComp(lsNewItemAttributeString, lsAttributeString) <> 0) Then
                            'the 2 attribute strings don't match
                            leStatus = EStatus.AttributeStringsDontMatch

                            lsDetail = String.Format("'Item Number:                    {1}{0}'  Generic:                      {2}{0}'  Response String:              {3}{0}'  Titan Price:                  {4}{0}'  Generated Price:              {5}{0}'  Titan Attribute String:       {6}{0}'  Generated Attribute String:   {7}{0}'  Titan Short Description:      {8}{0}'  Generated Short Description:  {9}{0}'  Titan Full Description:       {10}{0}'  Generated Full Description:   {11}{0}", vbCrLf, lsCustomerEPCID, lsManufacturerEPCID, lsResponseString, FormatCurrency(ldTitanPrice, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), FormatCurrency(lrNewItem.ListUnitPrice, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), lsAttributeString, lsNewItemAttributeString, lsTitanShortDesc, lsNewItemShortDesc, lsTitanFullDesc, lsNewItemFullDesc)
                        End If
                    End If

                    'test that the short descriptions match
                    If (mbTestShortDescription) Then
                        ' Both sides had their spaces removed above, so only the remaining
                        ' characters must agree.
                        If (StrComp(lsNewItemShortDesc, lsTitanShortDesc) <> 0) Then
                            'the 2 short descriptions don't match
                            leStatus = EStatus.ShortDescriptionsDontMatch

                            lsDetail = String.Format("'Item Number:                    {1}{0}'  Generic:                      {2}{0}'  Response String:              {3}{0}'  Titan Price:                  {4}{0}'  Generated Price:              {5}{0}'  Titan Attribute String:       {6}{0}'  Generated Attribute String:   {7}{0}'  Titan Short Description:      {8}{0}'  Generated Short Description:  {9}{0}'  Titan Full Description:       {10}{0}'  Generated Full Description:   {11}{0}", vbCrLf, lsCustomerEPCID, lsManufacturerEPCID, lsResponseString, FormatCurrency(ldTitanPrice, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), FormatCurrency(lrNewItem.ListUnitPrice, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), lsAttributeString, lsNewItemAttributeString, lsTitanShortDesc, lsNewItemShortDesc, lsTitanFullDesc, lsNewItemFullDesc)
                        End If
                    End If

                    'test that the full descriptions match
                    If (mbTestFullDescription) Then
                        ' With every enabled check passing, leStatus is still Matched and lsDetail
                        ' empty, so the final AddResult stores a row Save counts as passed.
                        If (StrComp(lsNewItemFullDesc, lsTitanFullDesc) <> 0) Then
                            'the 2 full descriptions don't match
                            leStatus = EStatus.FullDescriptionsDontMatch

                            lsDetail = String.Format("'Item Number:                    {1}{0}'  Generic:                      {2}{0}'  Response String:              {3}{0}'  Titan Price:                  {4}{0}'  Generated Price:              {5}{0}'  Titan Attribute String:       {6}{0}'  Generated Attribute String:   {7}{0}'  Titan Short Description:      {8}{0}'  Generated Short Description:  {9}{0}'  Titan Full Description:       {10}{0}'  Generated Full Description:   {11}{0}", vbCrLf, lsCustomerEPCID, lsManufacturerEPCID, lsResponseString, FormatCurrency(ldTitanPrice, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), FormatCurrency(lrNewItem.ListUnitPrice, 2, TriState.True, TriState.UseDefault, TriState.UseDefault), lsAttributeString, lsNewItemAttributeString, lsTitanShortDesc, lsNewItemShortDesc, lsTitanFullDesc, lsNewItemFullDesc)
                        End If
                    End If

                    'add the results to the list
                    AddResult(lrNewItem.GenericDescription, leStatus, lsDetail, lsLineRead)

                    'deallocate memory
                    lrNewItem = Nothing
                End If
            End If
        End If

        ' True even when the line failed; only running out of lines returns False.
        Return lbResult
    End Function

    ''' <summary>
    ''' Writes one row at mlCurLine, replacing anything stored there earlier. Left out, isDetail
    ''' stays Nothing, which Save treats as a passed line.
    ''' </summary>
    Private Sub AddResult(ByVal isDesc As String, ByVal ieStatus As EStatus, Optional ByVal isDetail As String = Nothing, Optional ByVal isLine As String = Nothing)
        On Error GoTo ErrorHandler

        Dim lsStatus As String

        'turn the status enum into a string
        lsStatus = String.Empty
        ' A value with no matching case leaves the status text empty.
        Select Case ieStatus
            Case EStatus.InvalidTitanPrice
                lsStatus = "Item's price in Titan is zero"
            Case EStatus.AttributeStringsDontMatch
                lsStatus = "Item's attribute string does not match Titan's attribute string."
            Case EStatus.EntityDoesntExist
                lsStatus = "Entity does not exist in the catalog."
            Case EStatus.GenericDoesntExist
                lsStatus = "Generic does not exist in the catalog."
            Case EStatus.Matched
                lsStatus = "Item matches Titan information."
            Case EStatus.NotReadyToPrice
                lsStatus = "Item is not ready to price."
            Case EStatus.PricesDontMatch
                lsStatus = "Item's price does not match Titan's price."
            Case EStatus.PricingFailed
                lsStatus = "Item could not be priced."
            Case EStatus.ShortDescriptionsDontMatch
                lsStatus = "Item's short description does not match Titan's short description."
            Case EStatus.FullDescriptionsDontMatch
                lsStatus = "Item's full description does not match Titan's full description."
            Case EStatus.CouldNotCreateItem
                lsStatus = "The item could not be created with the data received."
        End Select

        'save the results of testing this item
        masResults(EResultColumns.Description, mlCurLine) = isDesc
        masResults(EResultColumns.Status, mlCurLine) = lsStatus
        masResults(EResultColumns.Detail, mlCurLine) = isDetail
        masResults(EResultColumns.OriginalLine, mlCurLine) = isLine

        Exit Sub
ErrorHandler:
        ' As in the other methods, Resume retries the failing statement when ErrMustStop returns
        ' True.
        If (ErrMustStop()) Then Resume
        ErrorIn("AttributerTester.AddResult(isDesc,ieStatus,isDetail,isLine)", New Object() {isDesc, ieStatus, isDetail, isLine}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
#End Region

End Class
