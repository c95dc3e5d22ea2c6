' Models a customer for the order engine and for custom export: contact fields, a two-entry tax
' list taken from application settings, a price level and per-catalog discounts. Discounts are
' built lazily. The first Discounts call fills a repository with each visible catalog's default
' customer discounts, then, for a price level of zero or below, lays product-line discounts read
' from the database over them. SaveDiscounts writes back whatever the repository holds, so it does
' nothing until discounts have been built. Clone copies the customer and gives the copy its own
' discount repository and tax list.
Imports EltaVex.QuickQuote.Core
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Friend Class Customer
    Implements Interfaces.OrderEngine.ICustomer
    Implements Interfaces.CustomExport.ICustomer
    Implements ICloneable

#Region " Private Data Members "
    ''' <summary>
    ''' Database item ID; also the source of Key through ItemIdToKey.
    ''' </summary>
    Private m_itemID As Integer
    Private m_name As String
    Private m_address As String
    Private m_city As String
    Private m_state As String
    Private m_zip As String
    Private m_country As String
    Private m_fax As String
    Private m_phone As String
    Private m_contact As String
    Private m_soldToID As Integer
    ''' <summary>
    ''' No property setter in this class changes this flag, so callers must set it themselves after
    ''' editing fields.
    ''' </summary>
    Private m_dirty As Boolean
    Private m_taxes As OrderEngine.Taxes
    Private m_eMailAddress As String
    Private m_endCustomerID As String
    ''' <summary>
    ''' Kept as text although PriceLevel exposes an Integer; the property converts on each get and
    ''' set.
    ''' </summary>
    Private m_priceLevel As String
    ''' <summary>
    ''' Stays Nothing until the first Discounts call or an explicit InitializeDiscounts, and
    ''' SaveDiscounts skips saving while it is Nothing.
    ''' </summary>
    Private m_discounts As IDiscountRepository
    Private m_accrueTax2ToTax1 As Boolean
    Private m_cellPhone As String
    Private m_footer As String

#End Region ' Private Data Members 

#Region " Public Properties "

    Public Property AccrueTax2ToTax1() As Boolean Implements ICustomer.AccrueTax2ToTax1
        Get
            Return m_accrueTax2ToTax1
        End Get
        Set(ByVal Value As Boolean)
            m_accrueTax2ToTax1 = Value
        End Set
    End Property
    Public Property Address() As String Implements ICustomer.Address, Interfaces.CustomExport.ICustomer.Address
        Get
            Return m_address
        End Get
        Set(ByVal Value As String)
            m_address = Value
        End Set
    End Property
    Public Property CellPhone() As String Implements Interfaces.OrderEngine.ICustomer.CellPhone
        Get
            Return m_cellPhone
        End Get
        Set(ByVal value As String)
            m_cellPhone = value
        End Set
    End Property
    Public Property City() As String Implements ICustomer.City, Interfaces.CustomExport.ICustomer.City
        Get
            Return m_city
        End Get
        Set(ByVal Value As String)
            m_city = Value
        End Set
    End Property
    Public Property Contact() As String Implements ICustomer.Contact, Interfaces.CustomExport.ICustomer.Contact
        Get
            Return m_contact
        End Get
        Set(ByVal Value As String)
            m_contact = Value
        End Set
    End Property
    Public Property Country() As String Implements ICustomer.Country
        Get
            Return m_country
        End Get
        Set(ByVal Value As String)
            m_country = Value
        End Set
    End Property
    Public Property Dirty() As Boolean Implements ICustomer.Dirty
        Get
            Return m_dirty
        End Get
        Set(ByVal Value As Boolean)
            m_dirty = Value
        End Set
    End Property
    Public Property EMailAddress() As String Implements ICustomer.EMailAddress
        Get
            Return m_eMailAddress
        End Get
        Set(ByVal Value As String)
            ' Values longer than 255 characters are cut to their first 255; shorter values are
            ' stored unchanged.
            m_eMailAddress = Left(Value, 255)
        End Set
    End Property
    Public Property EndCustomerID() As String Implements ICustomer.EndCustomerID
        Get
            Return m_endCustomerID
        End Get
        Set(ByVal Value As String)
            m_endCustomerID = Value
        End Set
    End Property
    Public Property Fax() As String Implements ICustomer.Fax, Interfaces.CustomExport.ICustomer.Fax
        Get
            Return m_fax
        End Get
        Set(ByVal Value As String)
            m_fax = Value
        End Set
    End Property
    Public Property Footer() As String Implements Interfaces.OrderEngine.ICustomer.Footer
        Get
            Return m_footer
        End Get
        Set(ByVal value As String)
            m_footer = value
        End Set
    End Property
    Public Property ItemID() As Integer Implements ICustomer.ItemID
        Get
            Return m_itemID
        End Get
        Set(ByVal Value As Integer)
            m_itemID = Value
        End Set
    End Property
    Public ReadOnly Property Key() As String Implements ICustomer.Key
        Get
            ' If formatting fails and ErrorIn returns, control reaches FunctionFail with Key never
            ' assigned, so the property returns Nothing.
            On Error GoTo ErrorHandler

            Key = ItemIdToKey(m_itemID)
            Exit Property
FunctionFail:
            Exit Property
ErrorHandler:
            ' Resume re-runs the line that raised the error when ErrMustStop is true.
            If HuntERR31.ErrMustStop Then Resume
            Call HuntERR31.ErrorIn("Customer.Key")
            GoTo FunctionFail
        End Get
    End Property
    Public Property Name() As String Implements ICustomer.Name, Interfaces.CustomExport.ICustomer.Name
        Get
            Return m_name
        End Get
        Set(ByVal Value As String)
            m_name = Value
        End Set
    End Property
    Public Property Phone() As String Implements ICustomer.Phone, Interfaces.CustomExport.ICustomer.Phone
        Get
            Return m_phone
        End Get
        Set(ByVal Value As String)
            m_phone = Value
        End Set
    End Property
    Public Property PriceLevel() As Integer Implements ICustomer.PriceLevel
        Get
            ' Round-trips through text, so setting 3 stores "3" and reading it back yields 3.
            Return CInt(m_priceLevel)
        End Get
        Set(ByVal Value As Integer)
            m_priceLevel = CStr(Value)
        End Set
    End Property
    Public Property SoldToID() As Integer Implements ICustomer.SoldToID
        Get
            Return m_soldToID
        End Get
        Set(ByVal Value As Integer)
            m_soldToID = Value
        End Set
    End Property
    Public Property State() As String Implements ICustomer.State, Interfaces.CustomExport.ICustomer.State
        Get
            Return m_state
        End Get
        Set(ByVal Value As String)
            m_state = Value
        End Set
    End Property
    Public ReadOnly Property Taxes() As ITaxRateCollection Implements ICustomer.Taxes
        Get
            Return m_taxes
        End Get
    End Property
    ''' <summary>
    ''' A single field serves both the order-engine Zip and the export PostalCode.
    ''' </summary>
    Public Property Zip() As String Implements ICustomer.Zip, Interfaces.CustomExport.ICustomer.PostalCode
        Get
            Return m_zip
        End Get
        Set(ByVal Value As String)
            m_zip = Value
        End Set
    End Property

#End Region ' Public Properties 

    ''' <summary>
    ''' Returns the product-line discounts for one catalog, keyed by product line ID, building the
    ''' repository on first use.
    ''' </summary>
    Private Function ICustomer_Discounts(ByVal catalogID As System.Guid) As System.Collections.Generic.Dictionary(Of String, IDiscount) Implements Interfaces.OrderEngine.ICustomer.Discounts
        On Error GoTo ErrorHandler

        Dim d As Dictionary(Of String, IDiscount) = Nothing
        If m_discounts Is Nothing Then
            InitializeDiscounts()
            ' Compares the text field with zero through an implicit numeric conversion. With the
            ' default "0" this is true, so only customers at price level zero or below get
            ' database overrides.
            If 0 >= m_priceLevel Then
                LoadDiscounts()
            End If
        End If
        ' The repository's own dictionary for the catalog is returned directly, so a caller who
        ' edits it edits this customer's stored discounts.
        If m_discounts.ContainsCatalog(catalogID) Then
            d = m_discounts.GetCustomerDiscounts(catalogID)
        Else
            d = Nothing
        End If

        Dim catalog = QQContainer.CatalogManager.Catalogs(catalogID)
        ' The non-short-circuit And reads catalog.Visible even when d was found. For a catalog
        ' missing from the repository, a fresh copy of the defaults is built here and never
        ' stored, so each such call rebuilds it.
        If d Is Nothing And catalog.Visible Then
            ' No customer discounts defined. Copy from default catalog discounts
            d = New Dictionary(Of String, IDiscount)(catalog.CatalogSettings.Discounts.GetCustomerDiscounts(catalog.CatalogConfig.CatalogID))

            For Each pl In catalog.ProductLines
                Dim dRegLn As New Core.Discount
                ' Only product lines for which TryLoadDiscounts reports success are added. Add
                ' throws if the defaults already hold that product line ID, which sends control to
                ' the handler.
                If TryLoadDiscounts(CDBDriver.DiscountTableTypes._Min, ItemID, catalogID, pl.ProductLineID, pl.Description, dRegLn) Then
                    ' Load missing product line discounts from DB if exists.
                    d.Add(pl.ProductLineID, dRegLn)
                End If
            Next
        End If

        Return d
' If ErrorIn returns, the function falls through to its end and returns Nothing.
ErrorHandler:
        If HuntERR31.ErrMustStop Then Resume
        Call HuntERR31.ErrorIn("Customer.ICustomer_Discounts(igCatalogID)", catalogID)
    End Function


    ''' <summary>
    ''' Replaces any existing repository with one holding the default customer discounts of every
    ''' visible catalog; hidden catalogs get no entry.
    ''' </summary>
    Friend Sub InitializeDiscounts()
        On Error GoTo ErrorHandler

        m_discounts = New DiscountRepository()

        For Each catalog In QQContainer.CatalogManager.Catalogs
            If catalog.Visible Then
                m_discounts.CopyCustomerDiscounts(catalog.CatalogConfig.CatalogID, catalog.CatalogSettings.Discounts.GetCustomerDiscounts(catalog.CatalogConfig.CatalogID))
            End If
        Next

        Exit Sub
ErrorHandler:
        If HuntERR31.ErrMustStop Then Resume
        Call HuntERR31.ErrorIn("Customer.InitializeDiscounts")
    End Sub
    ''' <summary>
    ''' Saves every product-line discount of every catalog in the repository under this customer's
    ''' ItemID; whether each save succeeded is not checked.
    ''' </summary>
    Friend Sub SaveDiscounts()
        On Error GoTo ErrorHandler

        If m_discounts IsNot Nothing Then
            For Each catalogID In m_discounts.GetCustomerCatalogKeys
                For Each regLn In m_discounts.GetCustomerDiscounts(catalogID)
                    TrySaveDiscounts(CDBDriver.DiscountTableTypes._Min, ItemID, regLn.Value)
                Next
            Next
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.ErrMustStop Then Resume
        Call HuntERR31.ErrorIn("Customer.SaveDiscounts")
    End Sub
    ''' <summary>
    ''' Overlays database discounts on the defaults for each visible catalog. It expects m_discounts
    ''' to exist already, which ICustomer_Discounts ensures by calling InitializeDiscounts first.
    ''' </summary>
    Private Sub LoadDiscounts()
        On Error GoTo ErrorHandler

        For Each catalog In QQContainer.CatalogManager.Catalogs
            If catalog.Visible Then
                Dim discounts As Dictionary(Of String, IDiscount) = Nothing
                Dim catalogID = catalog.CatalogConfig.CatalogID
                If m_discounts.ContainsCatalog(catalogID) Then
                    discounts = m_discounts.GetCustomerDiscounts(catalogID)
                End If

                If discounts Is Nothing Then
                    ' No customer discounts defined. Copy from default catalog discounts
                    m_discounts.CopyCustomerDiscounts(catalogID, catalog.CatalogSettings.Discounts.GetCustomerDiscounts(catalogID))
                End If

                For Each pl In catalog.ProductLines
                    Dim discount As New Core.Discount
                    TryLoadDiscounts(CDBDriver.DiscountTableTypes._Min, ItemID, catalogID, pl.ProductLineID, pl.Description, discount)
                    ' A product line is replaced only when the loaded Discount actually holds
                    ' values; removing first is needed because Dictionary.Add rejects an existing
                    ' key.
                    If discount.ContainsDiscounts Then
                        If discounts.ContainsKey(pl.ProductLineID) Then
                            discounts.Remove(pl.ProductLineID)
                        End If
                        discounts.Add(pl.ProductLineID, discount)
                    End If
                Next

                ' Hands the merged dictionary back to the repository for this catalog, so later
                ' Discounts calls see the database overrides.
                m_discounts.AddCustomerDiscounts(catalogID, discounts)
            End If
        Next

        Exit Sub
ErrorHandler:
        If HuntERR31.ErrMustStop Then Resume
        Call HuntERR31.ErrorIn("Customer.LoadDiscounts")
    End Sub

    ''' <summary>
    ''' Resets the customer to the same state as a new instance, rebuilding taxes from current
    ''' settings. EndCustomerID and the discount repository are left as they are.
    ''' </summary>
    Public Sub Clear() Implements Interfaces.OrderEngine.ICustomer.Clear
        m_itemID = 0
        m_name = String.Empty
        m_address = String.Empty
        m_city = String.Empty
        m_state = String.Empty
        m_zip = String.Empty
        m_country = String.Empty
        m_fax = String.Empty
        m_phone = String.Empty
        m_contact = String.Empty
        m_soldToID = 0
        m_dirty = False
        ' A new collection is built rather than the old one emptied, so a tax list a caller
        ' obtained earlier keeps its old items.
        m_taxes = New OrderEngine.Taxes()
        With QQContainer.Settings
            m_taxes.Add(New OrderEngine.TaxItem(.TaxDescription(1), .TaxRate(1)))
            m_taxes.Add(New OrderEngine.TaxItem(.TaxDescription(2), .TaxRate(2)))
        End With
        m_eMailAddress = String.Empty
        ' The implicit conversion stores "0", the level at which ICustomer_Discounts loads
        ' database overrides.
        m_priceLevel = 0
        m_accrueTax2ToTax1 = False
        m_cellPhone = String.Empty
        m_footer = String.Empty
    End Sub
    ''' <summary>
    ''' The backslash makes "#" a literal and the zeros pad to eight digits, so 42 becomes
    ''' "#00000042"; IDs above eight digits keep all their digits.
    ''' </summary>
    Public Shared Function ItemIdToKey(ByVal itemId As Integer) As String
        Return itemId.ToString("\#00000000")
    End Function

    ''' <summary>
    ''' Seeds tax slots 1 and 2 from settings in that order and sets the price level to "0"; other
    ''' string fields stay Nothing until assigned or Clear is called.
    ''' </summary>
    Sub New()
        MyBase.New()
        m_taxes = New OrderEngine.Taxes()
        With QQContainer.Settings
            m_taxes.Add(New OrderEngine.TaxItem(.TaxDescription(1), .TaxRate(1)))
            m_taxes.Add(New OrderEngine.TaxItem(.TaxDescription(2), .TaxRate(2)))
        End With
        m_priceLevel = 0
    End Sub

#Region "ICloneable"
    Public Shadows Function Clone() As Customer
        ' MemberwiseClone shares reference fields. Strings are immutable and can be shared, so
        ' only the discount repository and tax list are replaced with copies from CopyRepository
        ' and Taxes.Clone.
        Dim cust = CType(MyBase.MemberwiseClone, Customer)
        If m_discounts IsNot Nothing Then
            cust.m_discounts = m_discounts.CopyRepository()
        End If
        cust.m_taxes = m_taxes.Clone
        Return cust
    End Function
    ''' <summary>
    ''' Lets ICloneable callers reach the typed Clone, which Shadows hides from the base.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
#End Region

End Class
