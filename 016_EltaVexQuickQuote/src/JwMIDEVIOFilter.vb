' Holds one named set of search criteria (text fields, a filter type, a date range, a catalog ID,
' and construction and building types) and stores it as one separator-joined value under its name
' in the Filters section of an INI file. Load resets every field through ClearFields and then
' parses the stored value. Save writes the output of ToDataString, but only when a path is given
' and the dirty flag is set. Each interface setter sets that flag, while the constructor and Load
' clear it, so a loaded filter is written again only after a change.
Imports EltaVex.QuickQuote.Interfaces

Class JwMidevioFilter
  Implements IFilter

  Private Const mc_SECTION_FILTERS As String = "Filters"
  ''' <summary>
  ''' This multi-character separator goes between stored fields; Split and the Format template both
  ''' use the whole string, so the template "{0};{1}" becomes "{0}@~;~@{1}".
  ''' </summary>
  Private Const mc_FLTR_SEP As String = "@~;~@"

  Private msFilterName As String
  Private msCustomer As String
  Private msReference As String
  Private msSalesRep As String
  Private msProject As String
  Private meType As FilterTypes
  Private msPONumber As String
  Private mdtToDate As Date
  Private mdtFromDate As Date

  ' The dirty flag
  Private mbIsDirty As Boolean
  Private mgCatalogID As Guid
  Private m_constructionType As OrderEngine.ConstructionTypes
  Private m_BuildingType As OrderEngine.BuildingTypes


  Public Sub New()
    MyBase.New()

    ' On any error, control jumps to ErrorHandler. If ErrMustStop returns True, Resume reruns the
    ' failing statement; otherwise ErrorIn receives the method name and its arguments. Every
    ' method below follows the same pattern.
    On Error GoTo ErrorHandler

    ' A new filter starts from the same defaults Load uses, so it looks the same as a filter that
    ' is missing from the file.
    ClearFields()
    ' Clear the dirty flag
    mbIsDirty = False
    Return

ErrorHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("JwMidevioFilter.New", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

#Region " Properties "
  ''' <summary>
  ''' Callers can set this from outside to force the next Save to write, or clear it so that Save
  ''' skips the write.
  ''' </summary>
  Public Property Dirty() As Boolean
    Get
      Return Me.mbIsDirty
    End Get
    Set(ByVal Value As Boolean)
      mbIsDirty = Value
    End Set
  End Property

  Public ReadOnly Property FilterName() As String
    Get
      Return msFilterName
    End Get
  End Property
#End Region

  ''' <summary>
  ''' Reads the named filter from the Filters section, in the order ToDataString writes its fields.
  ''' A filter that is not there keeps the defaults. The filter is not dirty afterwards.
  ''' </summary>
  Public Sub Load(ByVal isFilterName As String, ByVal isINIFilePath As String)
    On Error GoTo ErrorHandler

    ' Clearing first keeps values from an earlier Load out of a filter whose stored string is
    ' short or absent.
    ClearFields()
    msFilterName = isFilterName
    ' An absent key comes back as the empty string. That string splits into fewer than ten fields,
    ' so the defaults stay.
    Dim sData As String = IniFunctions.ReadIniString(mc_SECTION_FILTERS, isFilterName, String.Empty, isINIFilePath)
    Dim fields() As String = Split(sData, mc_FLTR_SEP)
    ' The first ten fields are required and the eleventh, building type, is optional, so a
    ' ten-field string leaves building type at NotSet.
    If fields.Length >= 10 Then
      msCustomer = fields(0)
      msReference = fields(1)
      msSalesRep = fields(2)
      msProject = fields(3)
      ' Enums are stored as integers and rebuilt with CInt then CType. A non-numeric field raises
      ' an error; fields assigned before it keep their new values and later fields keep their
      ' cleared defaults.
      meType = CType(CInt(fields(4)), FilterTypes)
      msPONumber = fields(5)
      ' The exact pattern ToDataString writes must match, for example "January 01, 1900" for the
      ' default date under an English culture.
      mdtFromDate = Date.ParseExact(fields(6), "MMMM dd, yyyy", Globalization.CultureInfo.CurrentCulture)
      mdtToDate = Date.ParseExact(fields(7), "MMMM dd, yyyy", Globalization.CultureInfo.CurrentCulture)
      ' New Guid accepts the hyphenated form that String.Format produces for field {8}.
      mgCatalogID = New Guid(fields(8))
      m_constructionType = CType(CInt(fields(9)), OrderEngine.ConstructionTypes)
      If fields.Length >= 11 Then m_BuildingType = CType(CInt(fields(10)), OrderEngine.BuildingTypes)
    End If
    ' Fields are assigned directly rather than through the setters, so nothing here marks the
    ' filter dirty. This line also clears any flag set before Load.
    mbIsDirty = False
    Return

ErrorHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("JwMidevioFilter.Load(isFilterName,isINIFilePath)", New Object() {isFilterName, isINIFilePath}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Public Sub Save(ByVal isINIFilePath As String)
    On Error GoTo ErrorHandler

    ' Nothing is written for an empty path or an unchanged filter. The flag is reset only after
    ' WriteIniString returns, so a write that raises an error leaves the filter dirty.
    If Not String.IsNullOrEmpty(isINIFilePath) And mbIsDirty Then
      Dim sData As String = Me.ToDataString()
      IniFunctions.WriteIniString(mc_SECTION_FILTERS, msFilterName, sData, isINIFilePath)
      mbIsDirty = False
    End If
    Return

ErrorHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("JwMidevioFilter.Save(isINIFilePath)", isINIFilePath, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Private Sub ClearFields()
    ' Load Filter fields with default data
    On Error GoTo ErrorHandler

    msCustomer = String.Empty
    msReference = String.Empty
    msSalesRep = String.Empty
    msProject = String.Empty
    meType = FilterTypes.All
    msPONumber = String.Empty
    mdtFromDate = #1/1/1900#
    mdtToDate = #1/1/1900#
    mgCatalogID = Guid.Empty
    ' Construction Types
    m_constructionType = OrderEngine.ConstructionTypes.NotSet
    m_BuildingType = OrderEngine.BuildingTypes.NotSet

    Return

ErrorHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("JwMidevioFilter.ClearFields", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' This builds the single value that Save stores. The enum fields are written as integers through
  ''' CStr and CInt so that Load can rebuild them with CType.
  ''' </summary>
  Private Overloads Function ToDataString() As String
    Dim sData As String

    On Error GoTo ErrorHandler

    ' Field order is customer, reference, sales rep, project, type number, PO number, from date,
    ' to date, catalog GUID, construction type number, then building type number. Format uses the current culture's
    ' month names, so the same date can be written differently on another machine.
    sData = String.Format(Replace("{0};{1};{2};{3};{4};{5};{6};{7};{8};{9};{10}", ";", mc_FLTR_SEP),
                          Me.msCustomer, Me.msReference, Me.msSalesRep, Me.msProject,
                           CStr(Me.meType), Me.msPONumber, Format(Me.mdtFromDate, "MMMM dd, yyyy"),
                           Format(Me.mdtToDate, "MMMM dd, yyyy"), Me.mgCatalogID, CInt(m_constructionType), CInt(m_BuildingType))
    Return sData

' If ErrorIn returns, execution reaches End Function without a Return and the result is Nothing.
ErrorHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("JwMidevioFilter.ToDataString", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

#Region " IEPCFilter Implementation "
  ''' <summary>
  ''' Each setter sets the dirty flag even when the new value equals the old one, so assigning the
  ''' same value still makes Save write.
  ''' </summary>
  Private Property CatalogID() As System.Guid Implements IFilter.CatalogID
    Get
      Return Me.mgCatalogID
    End Get
    Set(ByVal Value As System.Guid)
      Me.mgCatalogID = Value
      mbIsDirty = True
    End Set
  End Property

  Private Property Customer() As String Implements IFilter.Customer
    Get
      Return msCustomer
    End Get
    Set(ByVal Value As String)
      msCustomer = Value
      mbIsDirty = True
    End Set
  End Property

  ''' <summary>
  ''' Renaming a filter through this setter after it is in a JwMidevioFilters collection does not change
  ''' its key there.
  ''' </summary>
  Private Property IFilter_FilterName() As String Implements IFilter.FilterName
    Get
      Return msFilterName
    End Get
    Set(ByVal Value As String)
      msFilterName = Value
      mbIsDirty = True
    End Set
  End Property

  Private Property FromDate() As Date Implements IFilter.FromDate
    Get
      Return mdtFromDate
    End Get
    Set(ByVal Value As Date)
      mdtFromDate = Value
      mbIsDirty = True
    End Set
  End Property

  Private Property PONumber() As String Implements IFilter.PONumber
    Get
      Return msPONumber
    End Get
    Set(ByVal Value As String)
      msPONumber = Value
      mbIsDirty = True
    End Set
  End Property

  Private Property Project() As String Implements IFilter.Project
    Get
      Return msProject
    End Get
    Set(ByVal Value As String)
      msProject = Value
      mbIsDirty = True
    End Set
  End Property

  Private Property Reference() As String Implements IFilter.Reference
    Get
      Return msReference
    End Get
    Set(ByVal Value As String)
      msReference = Value
      mbIsDirty = True
    End Set
  End Property

  Private Property SalesRep() As String Implements IFilter.SalesRep
    Get
      Return msSalesRep
    End Get
    Set(ByVal Value As String)
      msSalesRep = Value
      mbIsDirty = True
    End Set
  End Property

  Private Property ToDate() As Date Implements IFilter.ToDate
    Get
      Return mdtToDate
    End Get
    Set(ByVal Value As Date)
      mdtToDate = Value
      mbIsDirty = True
    End Set
  End Property

  Private Property [Type]() As FilterTypes Implements IFilter.Type
    Get
      Return meType
    End Get
    Set(ByVal Value As FilterTypes)
      meType = Value
      mbIsDirty = True
    End Set
  End Property

  ''' <summary>
  ''' Like the other setters, the construction and building type setters set the dirty flag, so
  ''' changing only them makes Save write.
  ''' </summary>
  Private Property ConstructionType() As OrderEngine.ConstructionTypes Implements IFilter.ConstructionType
    Get
      Return m_constructionType
    End Get
    Set(ByVal value As OrderEngine.ConstructionTypes)
      m_constructionType = value
      mbIsDirty = True
    End Set
  End Property

  Private Property BuildingType() As OrderEngine.BuildingTypes Implements IFilter.BuildingType
    Get
      Return m_BuildingType
    End Get
    Set(ByVal value As OrderEngine.BuildingTypes)
      m_BuildingType = value
      mbIsDirty = True
    End Set
  End Property


#End Region

End Class
