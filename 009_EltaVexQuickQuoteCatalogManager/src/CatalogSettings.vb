#Region "Imports Statements"

Imports EltaVex.QuickQuote.Core
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

#End Region

''' <summary>
''' Holds one catalog's settings. The catalog GUID string is the settings section for every key.
''' Each setter writes to the store at once, so the field and the stored value stay in step.
''' </summary>
Friend Class CatalogSettings
  Implements ICatalogSettings
#Region " Private Declarations "
#Region " Class Constants "
  Private Const kmsModuleName As String = "CatalogSettings."

  '   mnemonic                default
  '   - Hungarian notation
  Private Const mc_FileVersion As String = "$Revision: 13 $"
  Private Const vbEmptyString As String = ""
#End Region
#Region " Ini Key Constants "
  ''' <summary>
  ''' These strings are the key names in the settings store. Changing one leaves values already
  ''' saved under the old name unread.
  ''' </summary>
  Private Const c_KEY_ALLOWINCOMPLETEITEMEXPORT As String = "AllowIncompleteItemExport"
  Private Const c_KEY_ALLOWELTAVEXORDEREXPORT As String = "AllowEltaVexOrderExport"
  Private Const c_KEY_ALLOWELTAVEXQUOTEEXPORT As String = "AllowEltaVexQuoteExport"
  Private Const c_KEY_CATALOGCODELIST As String = "CatalogCodeList"
  Private Const c_KEY_DRAWINGSFOLDER As String = "DrawingsFolder"
  Private Const c_KEY_ENTITY As String = "Entity"
  Private Const c_KEY_EPCENGINEDB As String = "MIDEVIOEngineDB"
  Private Const c_KEY_LICENSE As String = "License"
  Private Const c_KEY_STANDARDDISC As String = "StandardDisc"
  Private Const c_KEY_VISIBLE As String = "Visible"
  Private Const c_KEY_PRICEVERSION As String = "PriceVersion"
  Private Const c_KEY_PRINTENDNOTES As String = "PrintEndNotes"
  Private Const c_KEY_SAVELINEITEMCOMMENTSWITHCONVERTTOORDER As String = "SaveLineItemCommentsWithConvertToOrder"
#End Region
#Region " Class Variables "

  Private mbAllowIncompleteItemExport As Boolean
  Private mbAllowEltaVexOrderExport As Boolean
  Private mbAllowEltaVexQuoteExport As Boolean
  Private mbDebugging As Boolean
  Private mbVisible As Boolean
  ''' <summary>
  ''' This is created up front so Discounts is never Nothing before InitializeDiscounts runs. A
  ''' repository assigned through Discounts only gets filled if it is assigned before that call.
  ''' </summary>
  Private m_discounts As IDiscountRepository = New DiscountRepository()
  Private mrSettings As ISettings
  Private mgCatalogID As Guid
  Private msCatalogID As String
  Private msCatalogCodeList As String
  Private msCatalogEPCID As String
  Private msDefaultDrawingsFolder As String
  Private msDefaultMIDEVIOEngineDB As String
  Private msDrawingsFolder As String
  Private msEntity As String
  Private msMIDEVIOEngineDB As String
  Private m_catalog As Interfaces.ProductCatalogs.ICatalog
  Private m_priceVersion As String
  Private m_printEndNotes As Boolean
  Dim mbSaveLineItemCommentsWithConvertToOrder As Boolean

#End Region
#End Region
#Region " Interface Properties "

  Private Property AllowIncompleteItemExport() As Boolean Implements ICatalogSettings.AllowIncompleteItemExport
    Get
      Return mbAllowIncompleteItemExport
    End Get
    Set(ByVal value As Boolean)
      mbAllowIncompleteItemExport = value
      ' CStr of a Boolean writes "True" or "False", which ReadINIFlag reads back with CBool.
      mrSettings.WriteProgramSetting(msCatalogID, c_KEY_ALLOWINCOMPLETEITEMEXPORT, CStr(mbAllowIncompleteItemExport))
    End Set
  End Property

  Private Property AllowEltaVexOrderExport() As Boolean Implements ICatalogSettings.AllowEltaVexOrderExport
    Get
      Return mbAllowEltaVexOrderExport
    End Get
    Set(ByVal value As Boolean)
      mbAllowEltaVexOrderExport = value
      mrSettings.WriteProgramSetting(msCatalogID, c_KEY_ALLOWELTAVEXORDEREXPORT, CStr(mbAllowEltaVexOrderExport))
    End Set
  End Property

  Private Property AllowEltaVexQuoteExport() As Boolean Implements ICatalogSettings.AllowEltaVexQuoteExport
    Get
      Return mbAllowEltaVexQuoteExport
    End Get
    Set(ByVal value As Boolean)
      mbAllowEltaVexQuoteExport = value
      mrSettings.WriteProgramSetting(msCatalogID, c_KEY_ALLOWELTAVEXQUOTEEXPORT, CStr(mbAllowEltaVexQuoteExport))
    End Set
  End Property
  Private Property SaveLineItemCommentsWithConvertToOrder As Boolean Implements ICatalogSettings.SaveLineItemCommentsWithConvertToOrder
    Get
      Return mbSaveLineItemCommentsWithConvertToOrder
    End Get
    Set(ByVal value As Boolean)
      mbSaveLineItemCommentsWithConvertToOrder = value
      mrSettings.WriteProgramSetting(msCatalogID, c_KEY_SAVELINEITEMCOMMENTSWITHCONVERTTOORDER, CStr(mbSaveLineItemCommentsWithConvertToOrder))
    End Set
  End Property

  Private Property CatalogCodeList() As String Implements ICatalogSettings.CatalogCodeList
    Get
      Return msCatalogCodeList
    End Get
    Set(ByVal value As String)
      msCatalogCodeList = value
      mrSettings.WriteProgramSetting(msCatalogID, c_KEY_CATALOGCODELIST, msCatalogCodeList)
    End Set
  End Property

  Private Property Discounts() As IDiscountRepository Implements ICatalogSettings.Discounts
    Get
      Return m_discounts
    End Get
    Set(ByVal value As IDiscountRepository)
      m_discounts = value
    End Set
  End Property

  Private Property PriceVersion() As String Implements ICatalogSettings.PriceVersion
    Get
      Return m_priceVersion
    End Get
    Set(ByVal value As String)
      m_priceVersion = value
      mrSettings.WriteProgramSetting(msCatalogID, c_KEY_PRICEVERSION, value)
    End Set
  End Property

  Private Property PrintEndNotes() As Boolean Implements ICatalogSettings.PrintEndNotes
    Get
      Return m_printEndNotes
    End Get
    Set(ByVal value As Boolean)
      m_printEndNotes = value
      mrSettings.WriteProgramSetting(msCatalogID, c_KEY_PRINTENDNOTES, CStr(value))
    End Set
  End Property


  Private Property DrawingsFolder() As String Implements ICatalogSettings.DrawingsFolder
    Get
      Return msDrawingsFolder
    End Get
    Set(ByVal value As String)
      ' Outside debug mode the value is ignored and nothing is written, so the getter keeps
      ' returning the catalog default.
      On Error GoTo ErrorHandler

      'only allow override of drawings folder when in debug mode
      If mbDebugging Then
        ' A path that differs from the default is stored as an override. Passing the default
        ' path clears the key. If nothing is stored, nothing is written.
        If Not FileFunctions.IsPathSamePath(value, msDefaultDrawingsFolder) Then
          'new drawings folder lies outside the catalog root folder
          'then store the new drawings folder in the INI for the catalog
          msDrawingsFolder = value
          mrSettings.WriteProgramSetting(msCatalogID, c_KEY_DRAWINGSFOLDER, msDrawingsFolder)
        Else
          'if the settings do contain a drawings folder outside the catalog's root folder
          'then revert back to using a folder within the catalog's root folder
          If FileFunctions.IsPathSamePath(msDrawingsFolder, msDefaultDrawingsFolder) Then
            'drawing folder is already reset to default, can't drop it any further!
          Else
            'remove the drawings folder key altogether and default it back to the one
            'in the catalog's root folder
            msDrawingsFolder = msDefaultDrawingsFolder
            mrSettings.WriteProgramSetting(msCatalogID, c_KEY_DRAWINGSFOLDER, Nothing)
          End If
        End If
      End If

      Exit Property
ErrorHandler:
      ' Resume retries the statement that raised the error when ErrMustStop is True. Otherwise
      ' ErrorIn reports it with the value that was passed in.
      If ErrMustStop() Then Resume
      ErrorIn("CatalogSettings.DrawingsFolder(value)", value)
    End Set
  End Property

  Private Property Entity() As String Implements ICatalogSettings.Entity
    Get
      Return msEntity
    End Get
    Set(ByVal value As String)
      msEntity = value
      mrSettings.WriteProgramSetting(msCatalogID, c_KEY_ENTITY, msEntity)
    End Set
  End Property

  Private Property MIDEVIOEngineDB() As String Implements ICatalogSettings.MIDEVIOEngineDB
    Get
      Return msMIDEVIOEngineDB
    End Get
    Set(ByVal value As String)
      On Error GoTo ErrorHandler

      'only allow override of database when in debug mode
      If mbDebugging Then
        ' This follows the same rules as DrawingsFolder. A differing path is stored, and passing
        ' the default clears the key.
        If Not FileFunctions.IsPathSamePath(value, msDefaultMIDEVIOEngineDB) Then
          'new database file lies outside the catalog root folder
          'then store the new database file path in the INI for the catalog
          msMIDEVIOEngineDB = value
          mrSettings.WriteProgramSetting(msCatalogID, c_KEY_EPCENGINEDB, msMIDEVIOEngineDB)
        Else
          'if the settings do contain a database file outside the catalog's root folder
          'then revert back to using a database file within the catalog's root folder
          If FileFunctions.IsPathSamePath(msMIDEVIOEngineDB, msDefaultMIDEVIOEngineDB) Then
            'database file is already reset to default, can't drop it any further!
          Else
            'remove the database file key altogether and default it back to the one
            'in the catalog's root folder
            msMIDEVIOEngineDB = msDefaultMIDEVIOEngineDB
            mrSettings.WriteProgramSetting(msCatalogID, c_KEY_EPCENGINEDB, Nothing)
          End If
        End If
      End If

      Exit Property
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("CatalogSettings.MIDEVIOEngineDB(value)", value)
    End Set
  End Property

  Private Property Visible() As Boolean Implements ICatalogSettings.Visible
    Get
      Return mbVisible
    End Get
    Set(ByVal value As Boolean)
      mbVisible = value
      mrSettings.WriteProgramSetting(msCatalogID, c_KEY_VISIBLE, CStr(mbVisible))
    End Set
  End Property

#End Region ' CatalogSettings Interface Properties


#Region " Friend Properties "
#End Region

#Region " Class Constructors "

  Public Sub New(ByVal irMIDEVIOSettings As ISettings, ByVal irCatalog As Interfaces.ProductCatalogs.ICatalog)
    MyBase.New()

    On Error GoTo ErrorHandler

    ' This must be set first, because both the debug flag and ReadCatalogSettings read through
    ' it. Any nonzero Debug value in the Debug section turns on debug mode, and non-numeric text
    ' counts as 0.
    mrSettings = irMIDEVIOSettings

    'read generic options
    mbDebugging = (0 <> ReadININumber("Debug", "Debug", 0))

    'read catalog setting options
    mgCatalogID = irCatalog.CatalogInfo.CatalogID
    ' This string is the section for all per-catalog keys and the prefix of the discount
    ' sections, for example "<guid>\Standard Discounts".
    msCatalogID = mgCatalogID.ToString()
    msCatalogEPCID = irCatalog.CatalogInfo.CompanyEPCID
    msDefaultDrawingsFolder = irCatalog.CatalogInfo.DrawingsFolderName
    msDefaultMIDEVIOEngineDB = irCatalog.CatalogInfo.MIDEVIOEngineMDB
    m_catalog = irCatalog
    ' This must run after the defaults above are captured, because the drawings folder and
    ' database fallbacks compare against them.
    ReadCatalogSettings()

    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("CatalogSettings.New(irMIDEVIOSettings,irCatalogInfo)", New Object() {irMIDEVIOSettings, irCatalog})
  End Sub

#End Region

#Region " CatalogSettings Interface Methods "

  ''' <summary>
  ''' Builds one customer discount per product line from the section "&lt;catalog
  ''' id&gt;\&lt;product line id&gt;". Then it builds the manufacturer standard discounts from
  ''' "&lt;catalog id&gt;\Standard Discounts". Finally it lets nonzero licence values override the
  ''' manufacturer values.
  ''' </summary>
  Friend Sub InitializeDiscounts(customerDiscountTypes As ArrayList, manufacturerDiscountTypes As ArrayList, irLicense As ILicense, productLines As IProductLineCollection)
    On Error GoTo ErrorHandler
    Dim customerDiscounts As New Dictionary(Of String, IDiscount)()
    Dim discountHelper As New DiscountFunctions()
    For Each productLineItem As ProductLine In productLines
      Dim discountSection = msCatalogID & "\" & productLineItem.ProductLineID
      Dim values As New Dictionary(Of String, Double)()
      DiscountFunctions.LoadIniPersistedDiscounts(mrSettings, discountSection, customerDiscountTypes, values)
      Dim discount = New Core.Discount(productLineItem.ProductLineID, productLineItem.Description, mgCatalogID, values)
      ' Dictionary.Add throws on a repeated ProductLineID, so product line IDs must be unique
      ' within productLines.
      customerDiscounts.Add(productLineItem.ProductLineID, discount)
    Next

    m_discounts.AddCustomerDiscounts(m_catalog.CatalogInfo.CatalogID, customerDiscounts)

    Dim standardValues As New Dictionary(Of String, Double)()
    DiscountFunctions.LoadIniPersistedDiscounts(mrSettings, msCatalogID & "\Standard Discounts", manufacturerDiscountTypes, standardValues)
    Dim discount2 As IDiscount = New Core.Discount("Standard Discounts", vbEmptyString, mgCatalogID, standardValues)
    ' The stored values are added before the licence pass, so the licence can only update
    ' entries that are already registered here.
    m_discounts.AddManufacturerDiscount(mgCatalogID, discount2)

    If irLicense IsNot Nothing Then
      'READ THE E-PP LICENSE FILE: Attempt to read a nonzero discount value from the license to override the ini discount value 
      discount2 = CType(irLicense.GetDiscounts(msCatalogEPCID), Core.Discount)
      If discount2.ContainsDiscounts() Then
        Dim licDiscountValue As Double = 0
        For Each licDiscount In discount2.DiscountDictionary
          licDiscountValue = licDiscount.Value
          ' Only nonzero licence values override. With a stored 0.35, a licence value of 0 keeps
          ' 0.35, while a licence value of 0.40 gives 0.40.
          If licDiscountValue <> 0 Then
            m_discounts.UpdateManufacturerDiscount(mgCatalogID, licDiscount.Key, licDiscount.Value)
          End If
        Next
      End If
    End If

    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("CatalogSettings.InitializeDiscounts(iasQuotePricingGroups,iasROEPricingGroups,irLicense)", New Object() {customerDiscountTypes, manufacturerDiscountTypes, irLicense})
  End Sub

  Friend Sub MigrateTieredDiscounts(genericDiscountTypes As ArrayList, standardDiscountTypes As ArrayList)
  End Sub

#End Region ' CatalogSettings Interface Methods

#Region " Private Methods "

  ''' <summary>
  ''' Loads every catalog key, using its default when the key is missing. The defaults are:
  ''' incomplete item export False, order export True, quote export False, visible True, and line
  ''' item comments False.
  ''' </summary>
  Private Sub ReadCatalogSettings()
    On Error GoTo ErrorHandler

    mbAllowIncompleteItemExport = ReadINIFlag(msCatalogID, c_KEY_ALLOWINCOMPLETEITEMEXPORT, False)
    mbAllowEltaVexOrderExport = ReadINIFlag(msCatalogID, c_KEY_ALLOWELTAVEXORDEREXPORT, True)
    mbAllowEltaVexQuoteExport = ReadINIFlag(msCatalogID, c_KEY_ALLOWELTAVEXQUOTEEXPORT, False)
    m_priceVersion = ReadINIString(msCatalogID, c_KEY_PRICEVERSION, String.Empty)
    ' End notes default to True only when CompanyEPCID equals "UW", ignoring case. Every other
    ' catalog defaults to False.
    m_printEndNotes = ReadINIFlag(msCatalogID, c_KEY_PRINTENDNOTES, String.Equals(msCatalogEPCID, "UW", StringComparison.OrdinalIgnoreCase))
    msCatalogCodeList = ReadINIString(msCatalogID, c_KEY_CATALOGCODELIST, String.Empty)
    msEntity = ReadINIString(msCatalogID, c_KEY_ENTITY, String.Empty)
    mbVisible = ReadINIFlag(msCatalogID, c_KEY_VISIBLE, True)
    mbSaveLineItemCommentsWithConvertToOrder = ReadINIFlag(msCatalogID, c_KEY_SAVELINEITEMCOMMENTSWITHCONVERTTOORDER, False)


    ' only allow override of the Drawings folder when in debug mode
    If Not mbDebugging Then
      ' Any stored DrawingsFolder is ignored here but left in the store. It takes effect again
      ' if debug mode is turned on.
      msDrawingsFolder = msDefaultDrawingsFolder
    Else
      ' read value of drawings folder from ini file
      msDrawingsFolder = ReadINIString(msCatalogID, c_KEY_DRAWINGSFOLDER, vbEmptyString)

      ' An empty stored value is treated the same as a missing key.
      If String.IsNullOrEmpty(msDrawingsFolder) Then
        ' folder is not specified in the settings file, then use the default in catalog's root folder
        msDrawingsFolder = msDefaultDrawingsFolder
      Else
        ' Paths are compared with IsPathSamePath rather than plain string equality, so different
        ' spellings of the default path still count as the default.
        If FileFunctions.IsPathSamePath(msDrawingsFolder, msDefaultDrawingsFolder) Then
          ' the settings specify to use drawings folder inside of the catalog's root folder
          ' remove the settings altogther and use the drawings folder inside of the catalog's root folder
          mrSettings.WriteProgramSetting(msCatalogID, c_KEY_DRAWINGSFOLDER, Nothing)
          msDrawingsFolder = msDefaultDrawingsFolder
        End If
      End If
    End If

    ' only allow override of the MDB file when in debug mode
    If Not mbDebugging Then
      ' Any stored MIDEVIOEngineDB is ignored here but left in the store. It applies again only in
      ' debug mode.
      msMIDEVIOEngineDB = msDefaultMIDEVIOEngineDB
    Else
      ' read value of MDB from ini file
      msMIDEVIOEngineDB = ReadINIString(msCatalogID, c_KEY_EPCENGINEDB, vbEmptyString)

      If String.IsNullOrEmpty(msMIDEVIOEngineDB) Then
        ' mdb folder is not specified in the settings file, then use the default in catalog's root folder
        msMIDEVIOEngineDB = msDefaultMIDEVIOEngineDB
      Else
        If FileFunctions.IsPathSamePath(msMIDEVIOEngineDB, msDefaultMIDEVIOEngineDB) Then
          ' the settings specify to use mdb file inside of the catalog's root folder
          ' remove the settings altogther and use the mdb file inside of the catalog's root folder
          mrSettings.WriteProgramSetting(msCatalogID, c_KEY_EPCENGINEDB, Nothing)
          msMIDEVIOEngineDB = msDefaultMIDEVIOEngineDB
        End If
      End If
    End If

    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("CatalogSettings.ReadCatalogSettings")
  End Sub

  ''' <summary>				
  ''' Reads a boolean value from an INI file.				
  ''' </summary>				
  ''' <param name="sSection">Section that contains the data to be read.</param>				
  ''' <param name="sKey">Key of the data to be read.</param>				
  ''' <param name="bDefault">Default value returned if "key setting" is missing.</param>				
  ''' <returns>Boolean value read from the INI file.</returns>				
  Private Function ReadINIFlag(ByVal sSection As String,
                               ByVal sKey As String,
                               ByVal bDefault As Boolean) As Boolean

    Dim sValue As String
    Dim bResult As Boolean

    ' The default is passed as "True" or "False" text, so a missing key goes through the same
    ' CBool conversion as a stored value.
    sValue = mrSettings.ReadProgramSetting(sSection, sKey, CStr(bDefault))
    Try
      ' Text that CBool cannot convert gives False, not bDefault. For example, Visible set to
      ' "yes" hides the catalog even though Visible defaults to True.
      bResult = CBool(sValue)
    Catch
      bResult = False
    End Try

    Return (bResult)
  End Function
  ''' <summary> 
  ''' Reads a numeric value from an INI file.
  ''' </summary>
  ''' <param name="sSection">Section that contains the data to be read.</param>
  ''' <param name="sKey">Key of the data to be read.</param>
  ''' <param name="lDefault">Default value returned if "key setting" is missing.</param>
  ''' <returns>Integer value read from the INI file.</returns>
  Private Function ReadININumber(ByVal sSection As String,
                                 ByVal sKey As String,
                                 ByVal lDefault As Integer) As Integer

    Dim sValue As String
    Dim lResult As Integer

    sValue = mrSettings.ReadProgramSetting(sSection, sKey, CStr(lDefault))
    Try
      ' Non-numeric text or a value outside the Integer range gives 0, not lDefault.
      lResult = CInt(sValue)
    Catch
      lResult = 0
    End Try

    Return (lResult)
  End Function
  ''' <summary>
  ''' Reads a string value from an INI file.
  ''' </summary>
  ''' <param name="sSection">Section that contains the data to be read.</param>
  ''' <param name="sKey">Key of the data to be read.</param>
  ''' <param name="sDefault">Default value returned if "key setting" is missing.</param>
  ''' <returns>String value read from the INI file.</returns>
  Private Function ReadINIString(ByVal sSection As String,
                                 ByVal sKey As String,
                                 ByVal sDefault As String) As String

    On Error GoTo ErrorHandler

    ' Unlike the flag and number readers, a failure here goes to the error handler instead of
    ' producing a fallback value.
    ReadINIString = mrSettings.ReadProgramSetting(sSection, sKey, sDefault)

    Exit Function
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("CatalogSettings.ReadINIString(sSection,sKey,sDefault)", New Object() {sSection, sKey, sDefault})
  End Function

#End Region
End Class
