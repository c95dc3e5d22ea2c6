' Supplies fixed product settings and per-user folder paths through IConfiguration. The
' constructor builds the folder paths once: it creates the company folder and the document folder
' under the user's application data folder, plus a product subfolder of the temp folder, and
' caches the paths in fields. Most properties return constants. The long company name and the
' product name are read from resources on each access.
Imports EltaVex.QuickQuote.Interfaces


''' <summary>
''' This class is used to return all of the MIDEVIO constants and
''' variables.
''' </summary>
''' <remarks></remarks>
Public Class JwMidevioConfig
  Implements IConfiguration


#Region " Product Specific Constants "
  ''' <summary>
  ''' The matching properties return these identifiers and addresses unchanged; unlike the two
  ''' resource values, they are not localized.
  ''' </summary>
  Private Const mc_CompanyDatabaseID As String = "QuickQuote"
  Private Const mc_CompanyEPCID As String = "QQ"
  Private Const mc_CompanyShortName As String = "Northwind"
  Private Const mc_CompanyURL As String = "http://www.northwind.example/"
  ''' <summary>
  ''' Both paths are relative to the application data folder and begin with the company short name,
  ''' so the document folder sits inside the company folder that the constructor creates first.
  ''' </summary>
  Private Const mc_DocumentFolderName As String = "Northwind\Quick Quote 2"
  ''' <summary>
  ''' The legacy path is only computed, not created, so that folder may not exist when callers read
  ''' it.
  ''' </summary>
  Private Const mc_LegacyDocumentFolderName As String = "Northwind\Quick Quote"
  Private Const mc_ProductDownloadURL As String = "http://partners.northwind.example/"
  Private Const mc_ProductTechnicalSupportEmail As String = "support@northwind.example"
  Private Const mc_ProductTechnicalSupportURL As String = "http://partners.northwind.example/"
  Private Const mc_ProductURL As String = "http://partners.northwind.example/"
#End Region

#Region " Cached Member Variables "
  ''' <summary>
  ''' The constructor fills the three folder fields once, and the folder properties return them
  ''' without rebuilding.
  ''' </summary>
  Private m_ApplicationDataFolder As String
  Private m_ApplicationTempFolder As String
  Private m_LegacyApplicationDataFolder As String
  Private m_PrintingDrawingNumberCaption As String
#End Region

#Region " Constructors "
  Public Sub New()
    MyBase.New()

    On Error GoTo ErrorHandler

    ' The current user's roaming application data folder; every persistent path below is built
    ' from it.
    Dim sApplicationData As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

    ' Make sure that the company (root) folder exists
    m_ApplicationDataFolder = System.IO.Path.Combine(sApplicationData, mc_CompanyShortName)
    ' The field holds the company folder only until the next step overwrites it with the document
    ' folder path, which is its final value.
    If Not System.IO.Directory.Exists(m_ApplicationDataFolder) Then
      System.IO.Directory.CreateDirectory(m_ApplicationDataFolder)
    End If

    ' New document directory path
    m_ApplicationDataFolder = System.IO.Path.Combine(sApplicationData, mc_DocumentFolderName)
    ' Create new document directory if it doesn't exist
    If Not System.IO.Directory.Exists(m_ApplicationDataFolder) Then
      System.IO.Directory.CreateDirectory(m_ApplicationDataFolder)
    End If

    ' Legacy Application Data (Documents) folder
    m_LegacyApplicationDataFolder = System.IO.Path.Combine(sApplicationData, mc_LegacyDocumentFolderName)

    ' Application temp folder
    m_ApplicationTempFolder = System.IO.Path.GetTempPath()
    ' When no temp path is reported, the code falls back to the document folder, so the product
    ' subfolder is then created inside it.
    If String.IsNullOrEmpty(m_ApplicationTempFolder) Then
      m_ApplicationTempFolder = m_ApplicationDataFolder
    End If
    ' Make sure that the product temp folder exists
    m_ApplicationTempFolder = System.IO.Path.Combine(m_ApplicationTempFolder, $"{mc_CompanyShortName} {My.Resources.I18nMidevioConfig.mc_ProductName}")
    ' The folder name joins the short name and the localized product name with a space; short name
    ' S and product name P give <temp>\S P.
    If Not System.IO.Directory.Exists(m_ApplicationTempFolder) Then
      System.IO.Directory.CreateDirectory(m_ApplicationTempFolder)
    End If
    Return

ErrorHandler:
    ' If construction continues past the handler, fields assigned after the failing step stay
    ' Nothing.
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("JwMidevioConfig.New", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub
#End Region


#Region "Properties"
  Public ReadOnly Property ApplicationDataFolder As String Implements IConfiguration.ApplicationDataFolder
    Get
      ' Assigning to the property name inside Get sets the return value, the same as Return; every
      ' getter below uses this form.
      ApplicationDataFolder = m_ApplicationDataFolder
    End Get
  End Property

  Public ReadOnly Property ApplicationTempFolder As String Implements IConfiguration.ApplicationTempFolder
    Get
      ApplicationTempFolder = m_ApplicationTempFolder
    End Get
  End Property

  Public ReadOnly Property CompanyDatabaseID As String Implements IConfiguration.CompanyDatabaseID
    Get
      CompanyDatabaseID = mc_CompanyDatabaseID
    End Get
  End Property

  Public ReadOnly Property CompanyEPCID As String Implements IConfiguration.CompanyEPCID
    Get
      CompanyEPCID = mc_CompanyEPCID
    End Get
  End Property

  Public ReadOnly Property CompanyLongName As String Implements IConfiguration.CompanyLongName
    Get
      ' The value is read from resources on each access, so it follows the resource culture in
      ' effect at that moment.
      CompanyLongName = My.Resources.I18nMidevioConfig.mc_CompanyLongName
    End Get
  End Property

  Public ReadOnly Property CompanyShortName As String Implements IConfiguration.CompanyShortName
    Get
      CompanyShortName = mc_CompanyShortName
    End Get
  End Property

  Public ReadOnly Property CompanyURL As String Implements IConfiguration.CompanyURL
    Get
      CompanyURL = mc_CompanyURL
    End Get
  End Property

  Public ReadOnly Property LegacyApplicationDataFolder As String Implements IConfiguration.LegacyApplicationDataFolder
    Get
      LegacyApplicationDataFolder = m_LegacyApplicationDataFolder
    End Get
  End Property

  Public ReadOnly Property PrintingDrawingNumberCaption As String Implements IConfiguration.PrintingDrawingNumberCaption
    Get
      PrintingDrawingNumberCaption = m_PrintingDrawingNumberCaption
    End Get
  End Property

  Public ReadOnly Property ProductDownloadURL As String Implements IConfiguration.ProductDownloadURL
    Get
      ProductDownloadURL = mc_ProductDownloadURL
    End Get
  End Property

  Public ReadOnly Property ProductName As String Implements IConfiguration.ProductName
    Get
      ' The constructor also uses this name for the temp subfolder, so that path stays fixed even
      ' if the culture changes later.
      ProductName = My.Resources.I18nMidevioConfig.mc_ProductName
    End Get
  End Property

  Public ReadOnly Property ProductTechnicalSupportEmail As String Implements IConfiguration.ProductTechnicalSupportEmail
    Get
      ProductTechnicalSupportEmail = mc_ProductTechnicalSupportEmail
    End Get
  End Property

  Public ReadOnly Property ProductTechnicalSupportURL As String Implements IConfiguration.ProductTechnicalSupportURL
    Get
      ProductTechnicalSupportURL = mc_ProductTechnicalSupportURL
    End Get
  End Property

  Public ReadOnly Property ProductURL As String Implements IConfiguration.ProductURL
    Get
      ProductURL = mc_ProductURL
    End Get
  End Property
#End Region

End Class
