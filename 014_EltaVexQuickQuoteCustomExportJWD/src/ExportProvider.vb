Imports EltaVex.QuickQuote.Interfaces.CustomExport
Imports System.Collections.Generic
Imports System.Collections.Specialized
Imports System.IO
Imports System.Text
Imports EltaVex.QuickQuote.Interfaces
Imports NLog
Imports EltaVex.Attributer

''' <summary>
''' Collects ETX file paths for one export, and EndQuote merges them into one file and uploads
''' it for allowed customers. m_etxInfo is only ever added to.
''' </summary>
Public Class ExportProvider
    Implements IExportProvider

    Private m_logger As Logger = LogManager.GetCurrentClassLogger()

    Private m_etxInfo As List(Of EtxInfo)

    Private m_customerNumber As String = String.Empty

    ''' <summary>
    ''' Maps a six-digit customer number to that customer's remote FTP folder.
    ''' </summary>
    Private m_allowedCustomers As Dictionary(Of String, String)

    Public Sub New()
        m_etxInfo = New List(Of EtxInfo)
        m_allowedCustomers = New Dictionary(Of String, String)
        m_allowedCustomers.Add("051797", "/xa/")
        m_allowedCustomers.Add("052682", "/xb/")
    End Sub

#Region " Not implemented members "

    Public Sub Configure() Implements Interfaces.CustomExport.IExportProvider.Configure

    End Sub

    Public Function EndExport() As ExportResultTypes Implements Interfaces.CustomExport.IExportProvider.EndExport
        ' Not used, each ETX file will be based on a single quote/order.
        Return ExportResultTypes.Success
    End Function

    Public Sub EndLineItem() Implements Interfaces.CustomExport.IExportProvider.EndLineItem

    End Sub

    Property EtxFileNames As List(Of String) Implements Interfaces.CustomExport.IExportProvider.EtxFileNames
        Get
            Return Nothing
        End Get
        Set(ByVal value As List(Of String))

        End Set
    End Property

    Public Sub InitializeObject() Implements Interfaces.CustomExport.IExportProvider.InitializeObject

    End Sub

    ReadOnly Property IsEtxFileNeeded As Boolean Implements Interfaces.CustomExport.IExportProvider.IsEtxFileNeeded
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property Name As String Implements Interfaces.CustomExport.IExportProvider.Name
        Get
            Return "EltaVex Design Center"
        End Get
    End Property

    Public Sub ReadProperties(ByVal properties As StringDictionary) Implements Interfaces.CustomExport.IExportProvider.ReadProperties

    End Sub

#End Region

    Public Sub StartExport(ByVal customerNumber As String) Implements Interfaces.CustomExport.IExportProvider.StartExport
        ' Set the member field for later use when sending the file to PRILARIX.
        m_customerNumber = customerNumber
    End Sub

    ''' <summary>
    ''' Loops through the ETX info, appends it to files, and then sends the file 
    ''' to PRILARIX. The appended export file will be the same name as the first 
    ''' ETX file in the list.
    ''' </summary>
    ''' <returns>ExportResultTypes.Success</returns>
    ''' <remarks>
    ''' We need to combine the various ETX files into a singular ETX file. All
    ''' the files at this point can be considered Quote exports.
    ''' </remarks>
    Public Function EndQuote() As ExportResultTypes Implements Interfaces.CustomExport.IExportProvider.EndQuote
        ' With no ETX files registered there is nothing to merge, so nothing is written or
        ' uploaded.
        If m_etxInfo Is Nothing OrElse m_etxInfo.Count = 0 Then
            Return ExportResultTypes.Failure
        End If

        Dim filePath As String = String.Empty
        Try
            Dim fileData As String = Nothing
            Dim headerRecord As String = Nothing

            ' In order to combine the ETX files the following process has been put together:
            '       * Read all the data into a memory object.
            '       * Strip off the last line of the file, EOF|..., as we will be summing up all the charges.
            '       * Strip off the first line of the file, HDR|...,  ONLY for line item export.
            '       * Append the strung together files.
            '       * Save to a file.

            Const END_OF_FILE_MARKER As String = "EOF|"
            Const HEADER_MARKER As String = "HDR|"

            Dim updatedFileData As New List(Of String)
            Dim eofLine As String = Nothing
            Dim charge As Integer = 0

            ' Files are merged in the order AddEtxFileForJwExport added them, and the first
            ' one supplies the header and the output name.
            For Each etxItem As EtxInfo In m_etxInfo
                ' Strip the ETX data from its file.
                fileData = My.Computer.FileSystem.ReadAllText(etxItem.EtxFilePath)

                ' Get the header data only before removing it.
                If String.IsNullOrEmpty(headerRecord) Then
                    ' Takes everything before the first HDR| record once, from the first file
                    ' that has text there. A file with no HDR| record makes Substring throw,
                    ' and EndQuote returns Failure.
                    headerRecord = fileData.Substring(0, fileData.IndexOf(HEADER_MARKER))
                End If

                ' Get the totals of the charges so we can update the EOF record in the background.
                eofLine = fileData.Substring(fileData.LastIndexOf(END_OF_FILE_MARKER))

                Dim eofArray As String() = eofLine.Split(New Char() {"|"c})

                ' The third pipe field of the last EOF record holds that file's charge. For
                ' "EOF|End of File Export|1250|" this adds 1250. A value that is not numeric
                ' adds nothing, and a record with fewer than three fields throws and fails the
                ' export.
                If IsNumeric(eofArray(2)) Then
                    ' CInt rounds fractional text and throws on values outside the Integer
                    ' range, which also fails the export.
                    charge += CInt(eofArray(2))
                End If


                ' We want to chop up the data if the data was formatted for a line item
                ' to remove duplicate header data.
                fileData = fileData.Substring(fileData.IndexOf(HEADER_MARKER))

                ' Drops each file's EOF record and anything after it, because one EOF record
                ' with the summed charge is written at the end.
                fileData = fileData.Substring(0, fileData.LastIndexOf(END_OF_FILE_MARKER))
                updatedFileData.Add(fileData)
            Next


            ' Loop over the united data and append it to a StringBuilder object.
            Dim contents As String = Nothing

            Dim output As New StringBuilder()

            ' Add the header to the file.
            output.Append(headerRecord)

            ' Add each updated file (ETX charge) to the file.
            For Each fileItem As String In updatedFileData
                ' Each piece starts at its own HDR| record and ends just before its EOF
                ' record.
                output.Append(fileItem)
            Next

            ' Add the EOF marker, label and total charge. The rest of the fields in the EOF record
            ' are not required and do not have a lot to do so providing error checking is not
            ' a high priority at this time.
            output.AppendFormat("EOF|End of File Export|{0}|", charge)
            output.AppendLine()

            contents = output.ToString()

            output = Nothing

            '' Save to disk to our \Temp directory.
            Dim fileName As String = Path.GetFileName(m_etxInfo(0).EtxFilePath)

            ' Ensure the file does not start with a 1 digit. This prevents the 
            ' order lookup used by PRILARIX to fail due to finding multiple exports
            ' for the order as 1 indicates a line item export.
            fileName = "X" & fileName.Substring(1)

            ' The name here already has its first character replaced, so 1234.etx is written
            ' as X234.etx in the user's Temp folder.
            filePath = Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, fileName)

            ' Append is False, so an earlier file with the same name is overwritten.
            My.Computer.FileSystem.WriteAllText(filePath, contents, False, Encoding.UTF8)

            ' Get the FTP information for the customer.
            Dim ftpRemotePath As String = String.Empty

            ' The lookup pads numbers shorter than six characters with leading zeros, as
            ' IsVisibleToCustomer does. An unlisted number skips the upload, and the method still returns
            ' Success once the temp file is deleted.
            Dim lookupNumber As String = m_customerNumber
            If Not String.IsNullOrEmpty(lookupNumber) AndAlso lookupNumber.Length < 6 Then
                lookupNumber = lookupNumber.PadLeft(6, "0"c)
            End If
            If m_allowedCustomers.TryGetValue(lookupNumber, ftpRemotePath) Then
                ' Attempt to send the appended file.
                Using ftp As New FtpToEltaVex()
                    ftp.SendFile(filePath, "ftp.example", 0, ftpRemotePath, "<ftp-user>", "<ftp-password>", proxyServer:=Nothing)
                End Using
            End If
        Catch ex As Exception
            m_logger.ErrorException("An error occurred in EndQuote().", ex)
            ' Any read, parse, write or upload error ends up here. The Finally block still
            ' removes the temp file.
            Return ExportResultTypes.Failure
        Finally
            ' Remove the temporary file from QQ server.
            If System.IO.File.Exists(filePath) Then
                ' This runs after both success and failure, so the merged file never stays in
                ' Temp. Before filePath is set, no file exists to delete.
                System.IO.File.Delete(filePath)
            End If
        End Try


        Return ExportResultTypes.Success
    End Function

    Public Sub StartLineItem(ByVal lineitem As ILineItem) Implements IExportProvider.StartLineItem
        ' Do not export no charge (zero price) line items. Typically this would
        ' be for a manufacturer line with price levels, but price set to zero so 
        ' actual price and cost is added by the shop (retailer).
        If lineitem.BaseListPrice = 0.0 Then
            ' Throws instead of skipping, so one zero-priced line stops the export at the
            ' caller.
            Throw New InvalidOperationException("A line item with a price of zero cannot be exported.")
        End If
    End Sub

    Public Sub StartQuote(ByVal quote As IQuote) Implements IExportProvider.StartQuote
        If Not quote.IsOrder Then
            ' Quotes that are not orders are rejected before any export work starts.
            Throw New ArgumentException("Only orders can be exported.")
        End If
    End Sub

    Public ReadOnly Property ExportProviderType As ExportProviderTypes Implements ICustomExportProvider.ExportProviderType
        Get
            Return ExportProviderTypes.QuoteAndLineItem
        End Get
    End Property

    Public Function Supports(features As ExportOptions) As Boolean Implements IExportProvider.Supports
        ' Each Case tests for equality, so only a value equal to one of the four listed
        ' options returns True.
        Select Case features
            Case ExportOptions.ExportableQuoteData, ExportOptions.ExportableLineItemData, ExportOptions.ExportableWindowData, ExportOptions.ExportableAccessoryData
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Sub WriteProperties(properties As StringDictionary) Implements IExportProvider.WriteProperties

    End Sub

    Public Sub AddEtxFileForJwExport(etxFilePath As String, jwFtpServerName As String, jwFtpServerPort As Integer, jwFtpRemotePath As String, jwFtpUserName As String, jwFtpPassword As String, proxyServer As String) Implements IExportProvider.AddEtxFileForJwExport
        m_etxInfo.Add(New EtxInfo(etxFilePath, jwFtpServerName, jwFtpServerPort, jwFtpRemotePath, jwFtpUserName, jwFtpPassword, proxyServer))
    End Sub

    ''' <summary>
    ''' Numbers shorter than six characters are padded with leading zeros, so "51797" matches
    ''' "051797". Longer numbers are looked up as given.
    ''' </summary>
    Public Function IsVisibleToCustomer(customerNumber As String) As Boolean Implements IExportProvider.IsVisibleToCustomer
        If String.IsNullOrEmpty(customerNumber) Then
            Return False
        End If

        If customerNumber.Length < 6 Then
            customerNumber = customerNumber.PadLeft(6, "0"c)
        End If

        Return m_allowedCustomers.ContainsKey(customerNumber)
    End Function

    Private Class EtxInfo

        Private m_etxFilePath As String
        Private m_jwFtpServerName As String
        Private m_jwFtpServerPort As Integer
        Private m_jwFtpRemotePath As String
        Private m_jwFtpUserName As String
        Private m_jwFtpPassword As String
        Private m_proxyServer As String

        Public Sub New(etxFilePath As String, jwFtpServerName As String, jwFtpServerPort As Integer, jwFtpRemotePath As String, jwFtpUserName As String, jwFtpPassword As String, proxyServer As String)
            m_etxFilePath = etxFilePath
            m_jwFtpServerName = jwFtpServerName
            m_jwFtpServerPort = jwFtpServerPort
            m_jwFtpRemotePath = jwFtpRemotePath
            m_jwFtpUserName = jwFtpUserName
            m_jwFtpPassword = jwFtpPassword
            m_proxyServer = proxyServer
        End Sub

        Public ReadOnly Property EtxFilePath As String
            Get
                Return m_etxFilePath
            End Get
        End Property

        Public ReadOnly Property JwFtpServerName As String
            Get
                Return m_jwFtpServerName
            End Get
        End Property

        Public ReadOnly Property JwFtpServerPort As Integer
            Get
                Return m_jwFtpServerPort
            End Get
        End Property

        Public ReadOnly Property JwFtpRemotePath As String
            Get
                Return m_jwFtpRemotePath
            End Get
        End Property

        Public ReadOnly Property JwFtpUserName As String
            Get
                Return m_jwFtpUserName
            End Get
        End Property

        Public ReadOnly Property JwFtpPassword As String
            Get
                Return m_jwFtpPassword
            End Get
        End Property

        Public ReadOnly Property ProxyServer As String
            Get
                Return m_proxyServer
            End Get
        End Property
    End Class
End Class
