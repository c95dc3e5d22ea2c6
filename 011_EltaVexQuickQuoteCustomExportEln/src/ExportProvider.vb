' Copies the ETX files the host has already created into a folder the user picks, giving each copy
' the current quote number as a prefix. The host sets EtxFileNames, then StartQuote records the
' quote number, then EndQuote shows the folder dialog and does the copy. m_etxFileNames and
' m_quoteNumber are the only state these steps share, so both must be set before EndQuote runs.
' Most other interface members are empty or return fixed answers.
Imports EltaVex.QuickQuote.Interfaces.CustomExport
Imports System.Windows.Forms

Public Class ExportProvider
    Implements Interfaces.CustomExport.IExportProvider

#Region " Private Fields "

    Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' Full paths to the ETX files previously created by QuickQuote.  Caller sets this property before beginning export.
    ''' </summary>
    Private m_etxFileNames As System.Collections.Generic.List(Of String)

    ''' <summary>
    ''' Set by StartQuote and used as the file-name prefix in EndQuote; if StartQuote has not run it
    ''' is Nothing, which interpolates as empty, so names would begin with "_".
    ''' </summary>
    Private m_quoteNumber As String

#End Region

#Region " IExportProvider Interface "

#Region " Methods "

    Public Sub Configure() Implements Interfaces.CustomExport.IExportProvider.Configure
    End Sub

    Public Function EndExport() As Interfaces.CustomExport.ExportResultTypes Implements Interfaces.CustomExport.IExportProvider.EndExport

        ' Reports success without doing any work, because all copying happens in EndQuote.
        Return ExportResultTypes.Success


    End Function

    Public Sub EndLineItem() Implements Interfaces.CustomExport.IExportProvider.EndLineItem

    End Sub

    Public Function EndQuote() As Interfaces.CustomExport.ExportResultTypes Implements Interfaces.CustomExport.IExportProvider.EndQuote

        Dim selectedPath As String = String.Empty

        'Code to open the folder selection.
        Using fBD As New FolderBrowserDialog
            fBD.Description = "Location to save the ETX files to."
            fBD.RootFolder = Environment.SpecialFolder.Desktop
            fBD.ShowNewFolderButton = True

            ' Any dialog result other than OK leaves selectedPath empty, which the next check
            ' turns into Cancel.
            If fBD.ShowDialog = DialogResult.OK Then
                selectedPath = fBD.SelectedPath
            End If
        End Using

        'Failed to get the save location so cancel.
        If String.IsNullOrEmpty(selectedPath) Then
            Return ExportResultTypes.Cancel
        End If

        'Is the folder available?
        If Not System.IO.Directory.Exists(selectedPath) Then
            ' A folder that was chosen but does not exist gives SaveError rather than Cancel.
            Return ExportResultTypes.SaveError
        End If

        'Save to disk.
        For Each etxfile In m_etxFileNames
            ' For example, quote number "Q123" and source "C:\tmp\order.etx" give "Q123_order.etx"
            ' in the chosen folder.
            Dim newFileName As String = $"{m_quoteNumber}_{System.IO.Path.GetFileName(etxfile)}"
            Dim fullPath = System.IO.Path.Combine(selectedPath, newFileName)
            ' Overwrite is true, so an existing file with the same name is replaced; any exception
            ' from Copy is not caught, so it ends the loop and leaves the earlier copies in place.
            System.IO.File.Copy(etxfile, fullPath, True)
        Next

        Return ExportResultTypes.Success


    End Function

#End Region

#Region " Properties "

    Public Property EtxFileNames As System.Collections.Generic.List(Of String) Implements Interfaces.CustomExport.IExportProvider.EtxFileNames
        Get
            Return m_etxFileNames
        End Get
        Set(value As System.Collections.Generic.List(Of String))
            m_etxFileNames = value
        End Set
    End Property

    Public Sub InitializeObject() Implements Interfaces.CustomExport.IExportProvider.InitializeObject

    End Sub

    Public ReadOnly Property IsEtxFileNeeded() As Boolean Implements Interfaces.CustomExport.IExportProvider.IsEtxFileNeeded
        Get
            ' Always true, because EndQuote only copies ETX files and needs them to exist.
            Return True
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements Interfaces.CustomExport.IExportProvider.Name
        Get
            Return "Alsatix Building Supply"
        End Get
    End Property

    Public Sub ReadProperties(ByVal Properties As System.Collections.Specialized.StringDictionary) Implements Interfaces.CustomExport.IExportProvider.ReadProperties

    End Sub

    Public Sub StartExport(ByVal customerNumber As String) Implements Interfaces.CustomExport.IExportProvider.StartExport

    End Sub

#End Region

#Region " Functions "

    Public Sub StartLineItem(ByVal lineitem As Interfaces.CustomExport.ILineItem) Implements Interfaces.CustomExport.IExportProvider.StartLineItem

    End Sub

    Public Sub StartQuote(ByVal quote As Interfaces.CustomExport.IQuote) Implements Interfaces.CustomExport.IExportProvider.StartQuote
        m_quoteNumber = quote.QuoteNumber
    End Sub

    Public Function Supports(ByVal features As Interfaces.CustomExport.ExportOptions) As Boolean Implements Interfaces.CustomExport.IExportProvider.Supports
        ' Only the five options listed first return True; QuickQuote and Participation get the
        ' same False answer as every other value.
        Select Case features
            Case ExportOptions.Server,
                 ExportOptions.File,
                 ExportOptions.UsesFTP,
                 ExportOptions.UsesCredentials,
                 ExportOptions.UsesProxy
                Return True

            Case ExportOptions.QuickQuote, ExportOptions.Participation
                Return False

            Case Else
                Return False

        End Select
    End Function

    Public Sub WriteProperties(ByVal properties As System.Collections.Specialized.StringDictionary) Implements Interfaces.CustomExport.IExportProvider.WriteProperties

    End Sub

    Public ReadOnly Property ExportProviderType As Interfaces.CustomExport.ExportProviderTypes Implements Interfaces.CustomExport.IExportProvider.ExportProviderType
        Get
            Return ExportProviderTypes.Windows
        End Get
    End Property

    Private Sub IExportProvider_AddEtxFileForJwExport(etxFilePath As String, jwFtpServerName As String, jwFtpServerPort As Integer, jwFtpRemotePath As String, jwFtpUserName As String, jwFtpPassword As String, proxyServer As String) Implements Interfaces.CustomExport.IExportProvider.AddEtxFileForJwExport
        ' Always throws, so the host must not route these exports to this provider.
        Throw New NotSupportedException("IExportProvider.AddEtxFileForJwExport only supported by Design Center export providers")
    End Sub

    Public Function IsVisibleToCustomer(customerNumber As String) As Boolean Implements Interfaces.CustomExport.IExportProvider.IsVisibleToCustomer
        ' Visible for every customer number, including empty or Nothing, since the argument is
        ' never read.
        Return True
    End Function

#End Region

#End Region

End Class
