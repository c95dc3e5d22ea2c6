' License contract: loads license data from a path, a Base64 string or XML, checks license,
' customer, catalog and product line validity, and answers per-catalog-code questions about
' transfer rights, discounts, price versions and levels, transfer entity and supplier.
' CurrentCustomerNumber is the only writable member.
Imports System

Namespace Interfaces.CatalogManager

    Public Interface ILicense

        Function CanTransferToEltaVex(ByVal CatalogCode As String) As Boolean
        Function CanTransferToMasterDealer(ByVal CatalogCode As String) As Boolean
        Function Description(ByVal CustomerNumber As String) As String
        Function GetCustomerNumbers() As String()
        Function GetDiscounts(ByVal CatalogCode As String) As IDiscount
        ReadOnly Property HideJWLogo() As Boolean
        Function GetPriceVersion(ByVal CatalogCode As String) As String
        ''' <summary>
        ''' The plural forms return List(Of String) where GetPriceVersion returns a single string.
        ''' </summary>
        Function GetPriceVersions(ByVal catalogCode As String) As List(Of String)
        Function GetProductLines(ByVal catalogCode As String) As List(Of String)
        Function GetTransferEntity(ByVal CatalogCode As String) As String
        Function GetPriceLevel(ByVal CatalogCode As String) As Integer
        Function IsCatalogValid(ByVal TitanCatalogNumber As String, ByVal CatalogCode As String) As Boolean
        Function IsCustomerNumberValid(ByVal TitanCustomerNumber As String) As Boolean
        Function IsLicenseValid() As Boolean
        Function IsProductLineValid(ByVal CatalogCode As String, ByVal ProductLineID As String) As Boolean
        ''' <summary>
        ''' The three loaders each return a Boolean for success rather than a loaded object.
        ''' </summary>
        Function Load(ByVal LicensePath As String) As Boolean
        Function LoadFromBase64String(ByVal Base64String As String) As Boolean
        Function LoadFromXML(ByVal Xml As String) As Boolean
        ReadOnly Property OrderCenterMode As Boolean
        Function PriceVersionWasSetByLicense(ByVal CatalogCode As String) As Boolean

        ''' <summary>
        ''' Returns nothing; it takes both a catalog code and a customer number.
        ''' </summary>
        Sub UpdateOrderCenterPriceVersionInfo(ByVal catalogCode As String, ByVal customerNumber As String)

#Region "Properties"


        Property CurrentCustomerNumber() As String

        ReadOnly Property DateLastModified() As Date

        Function Supplier(ByVal CatalogCode As String) As String

        Function ToBase64String() As String

#End Region


    End Interface

End Namespace
