' Represents one product incident line of a quote and loads or stores it through g_rDBDriver.
' Every IProductIncident member is implemented as Private, so apart from ProdIncidentID and the
' Friend methods, callers reach the data only through the interface. LoadFromRecordSet fills the
' fields from the current reader row and swaps a disabled entity for its replacement. Reload runs
' it over a reader fetched by the incident's own id, and Save picks insert or update from that id.
' The quote id is not stored but read from the parent Quote each time.
Imports EltaVex.QuickQuote.DataReaderFunctions
Imports System.Data
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Partial Friend Class ProductIncident
    Implements ICloneable
    Implements IProductIncident

    ''' <summary>
    ''' Set only by New(parent); QuoteId reads ItemID from it, so QuoteId needs an instance built
    ''' with that constructor.
    ''' </summary>
    Private mParent As Quote
    Private m_dirty As Boolean
    Private m_installationDate As Date
    ''' <summary>
    ''' Zero marks an incident that is not yet stored; Save inserts in that case and updates
    ''' otherwise.
    ''' </summary>
    Private m_prodIncidentID As Integer
    Private m_lineNumber As Integer
    Private m_incidentQuantity As Integer

    Private m_catalogID As System.Guid
    Private m_comments As String
    Private m_entityID As String
    Private m_failureCode As String
    Private m_incidentMethodID As String
    Private m_location As String
    Private m_orderNumber As String
    Private m_partID As String
    Private m_productGroup As String

    ''' <summary>
    ''' Leaves every field at its default, including a Nothing parent and an incident id of zero.
    ''' </summary>
    Friend Sub New()

    End Sub

    Public Sub New(parent As Quote)
        Me.mParent = parent
    End Sub

    ''' <summary>
    ''' Private with Implements means the member can be called only through an IProductIncident
    ''' reference, and the same holds for every property below.
    ''' </summary>
    Private Property CatalogID As System.Guid Implements IProductIncident.CatalogID
        Get
            Return Me.m_catalogID
        End Get
        Set(value As System.Guid)
            Me.m_catalogID = value
        End Set
    End Property


    Private Property Comments As String Implements IProductIncident.Comments
        Get
            Return Me.m_comments
        End Get
        Set(value As String)
            Me.m_comments = value
        End Set
    End Property

    Private Property Dirty As Boolean Implements IProductIncident.Dirty
        Get
            Return Me.m_dirty
        End Get
        Set(value As Boolean)
            Me.m_dirty = value
        End Set
    End Property

    Private Property Entity As String Implements IProductIncident.Entity
        Get
            Return Me.m_entityID
        End Get
        Set(value As String)
            Me.m_entityID = value
        End Set
    End Property

    Private Property FailureCode As String Implements IProductIncident.FailureCode
        Get
            Return Me.m_failureCode
        End Get
        Set(value As String)
            Me.m_failureCode = value
        End Set
    End Property

    Private Property IncidentQuantity As Integer Implements IProductIncident.IncidentQuantity
        Get
            Return Me.m_incidentQuantity
        End Get
        Set(value As Integer)
            Me.m_incidentQuantity = value
        End Set
    End Property

    Private Property IncidentMethodID As String Implements IProductIncident.IncidentMethodID
        Get
            Return Me.m_incidentMethodID
        End Get
        Set(value As String)
            Me.m_incidentMethodID = value
        End Set
    End Property

    Private Property InstallationDate As Date Implements IProductIncident.InstallationDate
        Get
            Return Me.m_installationDate
        End Get
        Set(value As Date)
            Me.m_installationDate = value
        End Set
    End Property

    Private Property LineNumber As Integer Implements IProductIncident.LineNumber
        Get
            Return Me.m_lineNumber
        End Get
        Set(value As Integer)
            Me.m_lineNumber = value
        End Set
    End Property

    Private Property Location As String Implements IProductIncident.Location
        Get
            Return Me.m_location
        End Get
        Set(value As String)
            Me.m_location = value
        End Set
    End Property

    Private Property OrderNumber As String Implements IProductIncident.OrderNumber
        Get
            Return Me.m_orderNumber
        End Get
        Set(value As String)
            Me.m_orderNumber = value
        End Set
    End Property

    Private Property PartID As String Implements IProductIncident.PartID
        Get
            Return Me.m_partID
        End Get
        Set(value As String)
            Me.m_partID = value
        End Set
    End Property

    Private Property ProductGroup As String Implements IProductIncident.ProductGroup
        Get
            Return Me.m_productGroup
        End Get
        Set(value As String)
            Me.m_productGroup = value
        End Set
    End Property

    Private Property ProductIncidentID As Integer Implements IProductIncident.ProductIncidentID
        Get
            Return Me.m_prodIncidentID
        End Get
        Set(value As Integer)
            Me.m_prodIncidentID = value
        End Set
    End Property

    ''' <summary>
    ''' Read live from the parent, so it always matches the quote's current ItemID rather than a
    ''' copy taken at construction.
    ''' </summary>
    Private ReadOnly Property QuoteId() As Integer Implements IProductIncident.QuoteId
        Get
            Return Me.mParent.ItemID
        End Get
    End Property

    ''' <summary>
    ''' Friend accessor for the same field as the private ProductIncidentID; Reload and Save use it
    ''' to choose their query.
    ''' </summary>
    Friend ReadOnly Property ProdIncidentID As Integer
        Get
            Return Me.m_prodIncidentID
        End Get
    End Property

    Private Function Reload() As Boolean Implements IProductIncident.Reload
        On Error GoTo eh
        Dim rVal As Boolean = False

        ' Queries by this incident's own id, which LoadFromRecordSet then overwrites from the row
        ' it reads.
        Using rdr As IDataReader = g_rDBDriver.GetProdIncidentByItemID(Me.ProdIncidentID)

            If rdr IsNot Nothing Then
                ' True means only that the driver returned a reader, not that any column values
                ' were found.
                rVal = True

                Me.LoadFromRecordSet(rdr)

                rdr.Close()
            End If
        End Using


        Return rVal
eh:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ProdIncident.IProductIncident_Reload", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Sub Save() Implements IProductIncident.Save
        On Error GoTo eh

        If Me.ProdIncidentID = 0 Then
            g_rDBDriver.InsertProdIncident(Me)
        Else
            g_rDBDriver.UpdateProdIncident(Me)
        End If

        Exit Sub
eh:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ProdIncident.IProductIncident_Save", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Friend Sub LoadFromRecordSet(ByVal irRdr As IDataReader)
        On Error GoTo eh

        ' Loading marks the object clean, and the entity swap below leaves it clean as well.
        Me.m_dirty = False
        Me.m_prodIncidentID = GetIntegerFromDataReader(irRdr, "ProdIncidentID")
        ' Read with Guid.Empty passed in as the fallback; that Guid is also the key for the
        ' catalog lookup below.
        Me.m_catalogID = GetValueFromDataReader(Of Guid)(irRdr, "CatalogID", Guid.Empty)
        Me.m_comments = GetStringFromDataReader(irRdr, "Comments")
        Me.m_lineNumber = GetIntegerFromDataReader(irRdr, "LineNumber")
        Me.m_orderNumber = GetStringFromDataReader(irRdr, "OrderNumber")
        Me.m_incidentQuantity = GetIntegerFromDataReader(irRdr, "IncidentQuantity")
        Me.m_failureCode = GetStringFromDataReader(irRdr, "FailureCode")
        Me.m_partID = GetStringFromDataReader(irRdr, "PartID")
        Me.m_incidentMethodID = GetStringFromDataReader(irRdr, "IncidentMethodID")
        Me.m_productGroup = GetStringFromDataReader(irRdr, "ProductGroup")
        Me.m_location = GetStringFromDataReader(irRdr, "Location")
        Me.m_entityID = GetStringFromDataReader(irRdr, "Entity")
        Me.m_installationDate = GetDateFromDataReader(irRdr, "InstallationDate")

        'switch any deprecated entities to active entities
        Dim cat As Interfaces.CatalogManager.ICatalog = Nothing
        Dim ent As Interfaces.CatalogManager.IEntity = Nothing

        ' Rows with no entity id skip the catalog manager entirely.
        If Not String.IsNullOrEmpty(Me.m_entityID) Then
            cat = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(Me.m_catalogID)
            If cat IsNot Nothing Then
                ' ContainsKey is checked first, so an id the catalog does not know is kept
                ' unchanged rather than looked up.
                If cat.Entities.ContainsKey(Me.m_entityID) Then
                    ent = cat.Entities(Me.m_entityID)
                    ' The swap goes one step only. If entity A is disabled with ConvertTo set to
                    ' B, the field becomes B even if B is itself disabled. A disabled entity with
                    ' an empty ConvertTo is kept as it is.
                    If Not ent.IsEnabled Then
                        If Not String.IsNullOrEmpty(ent.ConvertTo) Then
                            Me.m_entityID = ent.ConvertTo
                        End If
                    End If
                End If
            End If
        End If

        Exit Sub
eh:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' The reader itself is passed as the error context.
        HuntERR31.HuntERR31.ErrorIn("ProdIncident.LoadFromRecordSet(irRdr)", irRdr, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Friend Function Clone() As ProductIncident
        ' Shallow copy: the clone shares the same parent Quote, so its QuoteId follows that quote,
        ' while the value and String fields are copied.
        Return CType(Me.MemberwiseClone, ProductIncident)
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function
End Class
