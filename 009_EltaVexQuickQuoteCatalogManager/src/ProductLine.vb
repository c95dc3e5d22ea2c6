''' <summary>
''' Represents a product line with its id, description, enabled flag and visibility flag. It lazily
''' loads two dependent lists: the pricing groups read from the data manager and this line's product
''' groups. Both loads share one lock, and each has a Clear method that resets the cached value so
''' the next read reloads it. Visible reports False whenever the line is disabled, whatever its own
''' flag holds.
''' </summary>
Friend Class ProductLine
    Implements Interfaces.CatalogManager.IProductLine
    'columns:  product_line,description,enabled'
    Private m_productLineId As String
    Private m_description As String
    Private m_enabled As Boolean
    Private m_visible As Boolean

    Private m_catalog As Interfaces.CatalogManager.ICatalog
    Private m_dataManager As Interfaces.ProductCatalogs.IDataManager

    ''' <summary>
    ''' One lock serves both lazy loads, so a pricing-group load blocks product-group access on the
    ''' same line until it finishes.
    ''' </summary>
    Private m_lockObject As New Object
    Private m_productGroups As ProductGroupCollection
    Private m_pricingGroups As String()

    Public Sub New(ByVal catalog As Interfaces.CatalogManager.ICatalog,
                   ByVal dataManager As Interfaces.ProductCatalogs.IDataManager,
                   ByVal productLineId As String, ByVal description As String)

        Me.m_catalog = catalog
        Me.m_dataManager = dataManager
        Me.m_productLineId = productLineId
        Me.m_description = description

        ' New lines start enabled and visible. m_pricingGroups stays Nothing so the first
        ' PricingGroups read loads from the data manager.
        Me.m_enabled = True
        Me.m_visible = True
        Me.m_pricingGroups = Nothing
    End Sub

#Region " IProductLine Implementation "

    Public ReadOnly Property Description() As String Implements Interfaces.CatalogManager.IProductLine.Description
        Get
            Return m_description
        End Get
    End Property

    Public Property Enabled() As Boolean Implements Interfaces.CatalogManager.IProductLine.Enabled
        Get
            Return m_enabled
        End Get
        Set(ByVal Value As Boolean)
            m_enabled = Value
        End Set
    End Property

    Public ReadOnly Property PricingGroups() As String() Implements Interfaces.CatalogManager.IProductLine.PricingGroups
        Get
            SyncLock m_lockObject
                If (m_pricingGroups Is Nothing) Then
                    ' Set to an empty array before reading. A line with no rows, or a reader of
                    ' Nothing, therefore caches the empty array and is not reloaded until
                    ' ClearPricingGroups.
                    m_pricingGroups = New String() {}
                    Using iReader As System.Data.IDataReader =
                              m_dataManager.GetPricingGroupData(m_productLineId)
                        If (iReader IsNot Nothing) Then
                            Dim iCounter As Integer = 0
                            Dim iPricingGrp As Integer = DataReaderFunctions.GetOrdinalFromDataReader(iReader,
                                                                                                      "Pricing_Grp")
                            Do While (iReader.Read())
                                ' The array grows by one slot per row, so three rows end as a
                                ' three-element array in reader order.
                                Array.Resize(m_pricingGroups, iCounter + 1)
                                m_pricingGroups(iCounter) = DataReaderFunctions.GetStringFromDataReader(iReader,
                                                                                                        iPricingGrp)
                                iCounter = (iCounter + 1)
                            Loop

                            iReader.Close()
                        End If
                    End Using
                End If

                ' The cached array itself is returned, so callers share it with this object.
                Return m_pricingGroups
            End SyncLock
        End Get
    End Property

    Public Sub ClearPricingGroups()
        SyncLock m_lockObject
            m_pricingGroups = Nothing
        End SyncLock
    End Sub

    Public ReadOnly Property ProductGroups() As ProductGroupCollection
        Get
            SyncLock m_lockObject
                ' First access builds the collection with Me as its parent line.
                ' ClearProductGroups resets it so the next read rebuilds it.
                If m_productGroups Is Nothing _
                    Then m_productGroups = New ProductGroupCollection(m_catalog,
                                                                      m_dataManager,
                                                                      m_productLineId, Me)
                Return m_productGroups
            End SyncLock
        End Get
    End Property


    Public Sub ClearProductGroups()
        SyncLock m_lockObject
            m_productGroups = Nothing
        End SyncLock
    End Sub

    Private ReadOnly Property Infrastructure_ProductGroups() As Interfaces.CatalogManager.IProductGroupCollection _
        Implements Interfaces.CatalogManager.IProductLine.ProductGroups
        Get
            Return Me.ProductGroups
        End Get
    End Property


    Public ReadOnly Property ProductLineID() As String Implements Interfaces.CatalogManager.IProductLine.ProductLineID
        Get
            Return m_productLineId
        End Get
    End Property

    Public Property Visible() As Boolean Implements Interfaces.CatalogManager.IProductLine.Visible
        Get
            ' Enabled overrides the stored flag. Setting Visible to True on a disabled line still
            ' reads back False, and the stored value shows again once Enabled is True.
            If (m_enabled = False) Then Return False

            Return m_visible
        End Get
        Set(ByVal Value As Boolean)
            m_visible = Value
        End Set
    End Property
#End Region
End Class
