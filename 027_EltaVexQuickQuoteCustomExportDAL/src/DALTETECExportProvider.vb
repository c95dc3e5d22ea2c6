' Exports one order through the IExportProvider call sequence. ReadProperties loads FTP and send
' settings from the ini file and the e-mail address from the host's property bag. StartExport
' clears the collected quotes, then StartQuote, StartLineItem and EndQuote build one DALTETECQuote
' and store it by quote number. EndExport uploads the quotes' file data by FTP, then offers to
' send the ETX file to the order-entry web service, with e-mail as a fallback. ReadProperties must
' run before EndExport; otherwise the server name stays empty and the FTP upload is skipped.
Imports System.Collections.Specialized
Imports System.Reflection
Imports CustomControls.TaskDialog
Imports EltaVex.QuickQuote.Interfaces.CustomExport

''' <summary>
''' The DALTETEC export, as its twin in 028 does it: the order's L, C and J records go to the
''' dealer's FTP server (from DALTETECExportLib.ini beside this assembly), then the ETX file to the
''' order-entry web service, or by mail when that fails. One order at a time.
''' </summary>
Public Class DALTETECExportProvider
    Implements IExportProvider

    Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' Quotes finished by EndQuote, keyed by quote number. StartQuote refuses a second entry, so
    ''' this holds at most one quote per export.
    ''' </summary>
    Private m_quotes As New Dictionary(Of String, DALTETECQuote)
    ''' <summary>
    ''' The quote being built, shared by StartQuote, StartLineItem and EndQuote.
    ''' </summary>
    Private m_currentQuote As DALTETECQuote
    Private m_currentQuoteNumber As String
    Private m_etxFileNames As List(Of String)
    ''' <summary>
    ''' The ETX file read or attached by SendToJW, taken from the EtxFileNames setter.
    ''' </summary>
    Private m_etxFileName As String
    ''' <summary>
    ''' True tries the web service first, and False goes straight to e-mail.
    ''' </summary>
    Private m_sendViaFTP As Boolean
    Private ReadOnly m_iniPath As String = IO.Path.Combine(IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "DALTETECExportLib.ini")
    Private m_ftpPassword As String
    Private m_ftpPortNumber As Integer
    Private m_ftpRemotePath As String
    Private m_ftpServerName As String
    Private m_ftpUserName As String
    Private m_jwEmailAddress As String

    Public ReadOnly Property Name As String Implements IExportProvider.Name
        Get
            ' The name FMain moves an old saved setting to (CustomeExportProviderName.DALTETECNewName).
            Return "DORVIMEX"
        End Get
    End Property

    Public Sub Configure() Implements IExportProvider.Configure
    End Sub

    Public ReadOnly Property IsEtxFileNeeded As Boolean Implements IExportProvider.IsEtxFileNeeded
        Get
            Return True
        End Get
    End Property

    Public Property EtxFileNames As List(Of String) Implements IExportProvider.EtxFileNames
        Get
            Return m_etxFileNames
        End Get
        Set(value As List(Of String))
            ' Setting Nothing or an empty list keeps the file name left by an earlier set.
            m_etxFileNames = value
            ' One export file: the first of the list.
            If value IsNot Nothing AndAlso value.Count > 0 Then m_etxFileName = value(0)
        End Set
    End Property

    Public Function Supports(features As ExportOptions) As Boolean Implements IExportProvider.Supports
        ' Only linear feet and square-foot quantities are reported as supported; every other
        ' option returns False.
        Select Case features
            Case ExportOptions.LinearFeet, ExportOptions.QuantitySquareFeet
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Sub StartExport(customerNumber As String) Implements IExportProvider.StartExport
        ' Discarding earlier quotes also resets StartQuote's one-order check; the customer number
        ' is not used.
        m_quotes = New Dictionary(Of String, DALTETECQuote)
    End Sub

    Public Function EndExport() As ExportResultTypes Implements IExportProvider.EndExport
        ' The FTP upload runs before the web-service prompt. Successful is returned whenever
        ' neither step throws, because neither reports a result.
        SendToDALTETEC()
        SendToJW()
        Return ExportResultTypes.Successful
    End Function

    Public Sub StartQuote(quote As IQuote) Implements IExportProvider.StartQuote
        ' Replacement orders pass as well as ordinary orders.
        If Not quote.IsOrder AndAlso Not quote.IsReplacementOrder Then
            Throw New ArgumentException("Only orders may be exported.")
        End If
        ' The whole export goes into one file.
        If m_quotes.Count > 0 Then
            ' The count covers only quotes stored by EndQuote, so a StartQuote without a matching
            ' EndQuote is not caught here.
            Throw New InvalidOperationException("Only one order may be exported at a time.")
        End If
        m_currentQuote = New DALTETECQuote(quote)
        m_currentQuoteNumber = quote.QuoteNumber
    End Sub

    Public Function EndQuote() As ExportResultTypes Implements IExportProvider.EndQuote
        ' Dictionary.Add throws if the quote number is already present.
        m_quotes.Add(m_currentQuoteNumber, m_currentQuote)
        Return ExportResultTypes.Successful
    End Function

    Public Sub StartLineItem(lineitem As ILineItem) Implements IExportProvider.StartLineItem
        ' This needs a StartQuote earlier in the same export so that m_currentQuote is set.
        m_currentQuote.AddLineItem(lineitem)
    End Sub

    Public Sub EndLineItem() Implements IExportProvider.EndLineItem
    End Sub

    Public Sub InitializeObject() Implements IExportProvider.InitializeObject
    End Sub

    Public Sub ReadProperties(properties As StringDictionary) Implements IExportProvider.ReadProperties
        ' Sending via FTP defaults to True and the port to 21. With no ini file the strings stay
        ' empty, so SendToDALTETEC returns without uploading.
        m_sendViaFTP = IniFunctions.ReadIniFlag("DALTETECExport", "SendViaFTP", True, m_iniPath)
        m_ftpPassword = IniFunctions.ReadIniString("DALTETECExportFTP", "Password", String.Empty, m_iniPath)
        m_ftpPortNumber = IniFunctions.ReadIniNumber("DALTETECExportFTP", "Port", 21, m_iniPath)
        m_ftpRemotePath = IniFunctions.ReadIniString("DALTETECExportFTP", "Path", String.Empty, m_iniPath)
        m_ftpServerName = IniFunctions.ReadIniString("DALTETECExportFTP", "Server", String.Empty, m_iniPath)
        m_ftpUserName = IniFunctions.ReadIniString("DALTETECExportFTP", "User", String.Empty, m_iniPath)
        ' A key that is present but empty gives an empty address, which turns off both e-mail
        ' paths in SendToJW.
        m_jwEmailAddress = If(properties.ContainsKey("JWEmailAddress"), properties("JWEmailAddress"), "orders@manufacturer.example")
    End Sub

    Public Sub WriteProperties(properties As StringDictionary) Implements IExportProvider.WriteProperties
    End Sub

    Public ReadOnly Property ExportProviderType As ExportProviderTypes Implements IExportProvider.ExportProviderType
        Get
            Return ExportProviderTypes.Custom
        End Get
    End Property

    Public Sub AddEtxFileForJwExport(etxFilePath As String, jwFtpServerName As String, jwFtpServerPort As Integer, jwFtpRemotePath As String, jwFtpUserName As String, jwFtpPassword As String, proxyServer As String) Implements IExportProvider.AddEtxFileForJwExport
        ' This is thrown on every call, so callers must not route Design Center ETX files here.
        Throw New NotSupportedException("IExportProvider.AddEtxFileForJwExport only supported by Design Center export providers")
    End Sub

    Public Function IsVisibleToCustomer(customerNumber As String) As Boolean Implements IExportProvider.IsVisibleToCustomer
        Return True
    End Function

    ''' <summary>Server, user and password must all be set, or nothing goes to the dealer.</summary>
    Private Sub SendToDALTETEC()
        If String.IsNullOrEmpty(m_ftpServerName) OrElse String.IsNullOrEmpty(m_ftpPassword) OrElse String.IsNullOrEmpty(m_ftpUserName) Then Return
        Dim filePath As String = IO.Path.Combine(IO.Path.GetTempPath(), "daltetec.txt")
        ' The temp file has a fixed name and is overwritten, not appended (False). With one quote
        ' it holds just that quote's GetFileData text.
        My.Computer.FileSystem.WriteAllText(filePath, String.Concat(m_quotes.Values.Select(Function(q) q.GetFileData())), False)
        FtpFunctions.SendFile(filePath, m_ftpServerName, m_ftpPortNumber, m_ftpRemotePath, m_ftpUserName, m_ftpPassword, Nothing)
        IO.File.Delete(filePath)
    End Sub

    Private Sub SendToJW()
        ' Any answer but Yes skips both the web service and e-mail.
        If TaskDialog.Show("Would you like to send the file to EltaVex?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Return
        Dim sendViaEmail As Boolean = Not m_sendViaFTP
        If m_sendViaFTP Then
            Dim message As String = String.Empty
            ' The whole ETX file is read as text. On failure, message carries the reason, which is
            ' logged.
            If Not QuickQuote.UIManager.QuoteFunctions.TrySendEtxToEltaVexOrderEntryWebService(My.Computer.FileSystem.ReadAllText(m_etxFileName), message, Nothing) Then
                m_logger.Error("Sending the file to EltaVex via the web service failed.  " & message)
                ' With no address, e-mail is not offered and the user is only warned.
                If String.IsNullOrEmpty(m_jwEmailAddress) Then
                    TaskDialog.Show("The file could not be sent to EltaVex.", MsgBoxStyle.Exclamation)
                ElseIf TaskDialog.Show("Sending the file to EltaVex failed.  Would you like to try sending it via email?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    sendViaEmail = True
                End If
            End If
        End If
        ' This is reached directly when SendViaFTP is off, or after the user accepts the e-mail
        ' fallback.
        If sendViaEmail Then
            If String.IsNullOrEmpty(m_jwEmailAddress) Then
                TaskDialog.Show("An email address for EltaVex was not supplied so the file could not be sent.", MsgBoxStyle.Exclamation)
            Else
                ' This passes m_etxFileName as the third argument, with an empty second argument
                ' and False.
                EmailFunctions.SendEmail(m_jwEmailAddress, String.Empty, m_etxFileName, False)
            End If
        End If
    End Sub

End Class
