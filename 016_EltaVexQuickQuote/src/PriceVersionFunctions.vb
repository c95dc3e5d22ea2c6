' Reports which catalogs on a quote have a chosen price version that has already ended.
' HasInvalidPriceVersions only checks whether GetExpiredPriceVersionsForQuote returns anything.
' That method asks GetMostRecentPriceVersionByCatalog for one price version per distinct catalog.
' The catalog manager is read once from the shared container when this type initializes, so it
' must be registered before the class is first used. All three methods send errors to HuntERR31.
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.CatalogManager

Public NotInheritable Class PriceVersionFunctions

    ''' <summary>
    ''' This shared initializer runs once and the field is never reassigned. If the container has no
    ''' catalog manager at that moment, the field stays Nothing.
    ''' </summary>
    Private Shared m_CatalogManager As ICatalogManager = QQContainer.CatalogManager

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Check that price versions are still valid for a quote. This is needed to handle an
    ''' expired price version that has replacement price versions.
    ''' </summary>
    ''' <param name="quote">An order engine quote</param>
    ''' <remarks>
    ''' The stardard QQ workflow to make
    ''' quotes works around downloading data from the back-end system into the catalog if catalog data
    ''' is not valid for the date the quote is being processed. So if a price version is expired,
    ''' we continue to honor that price version unless the quote price date has been changed to a more
    ''' current value.
    ''' </remarks>
    Public Shared Function HasInvalidPriceVersions(ByVal quote As IQuote) As Boolean
        On Error GoTo hell

        Dim t = GetExpiredPriceVersionsForQuote(quote)
        If t.Count > 0 Then
            Return True
        End If

        ' Reached when no version has expired, and returns the default False without entering the
        ' handler.
        Exit Function
hell:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("PriceVersionFunctions.HasInvalidPriceVersions(quote)", quote, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Shared Function GetExpiredPriceVersionsForQuote(ByVal quote As IQuote) As Dictionary(Of ICatalog, IPriceVersion)
        On Error GoTo hell

        Dim result As New Dictionary(Of ICatalog, IPriceVersion)
        If quote IsNot Nothing Then
            Dim quoteCustomerNumber As String = ConfigurationFunctions.GetPriceVersionCustomerNumber(quote)
            Dim curCatalog As ICatalog = Nothing
            Dim checkedCatalogs As New List(Of ICatalog)

            For Each detail As IDetail In quote.Details
                If detail.ItemType <> "Z" Then
                    curCatalog = detail.Catalog
                    If curCatalog Is Nothing Then Continue For

                    ' Only the first non-"Z" detail for each catalog is checked. Later details for
                    ' the same catalog are not examined, even if their PriceVersion or Entity
                    ' differ.
                    If Not checkedCatalogs.Contains(curCatalog) Then
                        ' A catalog without price versions is not added to checkedCatalogs, so it
                        ' is looked at again on later details.
                        If curCatalog.PriceVersions Is Nothing Then Continue For

                        Dim priceVersion As IPriceVersion = GetMostRecentPriceVersionByCatalog(curCatalog, detail.PriceVersion, detail.Entity, quoteCustomerNumber)
                        ' MASTER price versions are never reported as expired.
                        If priceVersion IsNot Nothing AndAlso Not String.Equals(priceVersion.CustomerNumber, "MASTER", StringComparison.OrdinalIgnoreCase) Then
                            ' A version that ends today still counts as valid. Only an end date
                            ' before today is reported.
                            If priceVersion.EndDate < Today Then
                                result.Add(curCatalog, priceVersion)
                            End If
                        End If

                        checkedCatalogs.Add(curCatalog)
                    End If
                End If
            Next
        End If

        ' A Nothing quote yields an empty dictionary.
        Return result
hell:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("PriceVersionFunctions.GetExpiredPriceVersionsForQuote(quote)", quote, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Shared Function GetMostRecentPriceVersionByCatalog(ByVal catalog As ICatalog, ByVal priceVersionName As String, ByVal entity As String, ByVal quoteCustomerNumber As String) As IPriceVersion
        On Error GoTo hell

        Dim customerNumbers As New List(Of String)
        Dim licPriceVer As List(Of String) = m_CatalogManager.License.GetPriceVersions(catalog.CatalogConfig.CompanyEPCID)
        ' If the licence lists this version name for the catalog's company, only MASTER is
        ' searched. Otherwise the candidates are the quote's customer, that customer's charge
        ' customer when it has one, and then "*".
        If licPriceVer IsNot Nothing AndAlso licPriceVer.Contains(priceVersionName) Then
            customerNumbers.Add("MASTER")
        Else
            customerNumbers.Add(quoteCustomerNumber)
            Dim chargeCust As String = catalog.GetChargeCustForCustNo(customerNumbers(0), entity)
            If Not String.IsNullOrEmpty(chargeCust) Then customerNumbers.Add(chargeCust)
            customerNumbers.Add("*")
        End If

        Dim result As IPriceVersion = Nothing
        For Each customerNumber As String In customerNumbers
            ' Each candidate customer is looked up under the given entity and also under the "*"
            ' entity. The version with the latest EndDate wins, and on a tie the first one found
            ' is kept. For example, if the quote customer's entity version ends before the charge
            ' customer's "*" version, the latter is returned.
            Dim priceVersion As IPriceVersion = catalog.PriceVersions(priceVersionName, customerNumber, entity)
            If priceVersion IsNot Nothing Then
                If result Is Nothing OrElse priceVersion.EndDate > result.EndDate Then
                    result = priceVersion
                End If
            End If
            priceVersion = catalog.PriceVersions(priceVersionName, customerNumber, "*")
            If priceVersion IsNot Nothing Then
                If result Is Nothing OrElse priceVersion.EndDate > result.EndDate Then
                    result = priceVersion
                End If
            End If
        Next

        ' Returns Nothing when no candidate matches.
        Return result
hell:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FOpenQuotes.GetMostRecentPriceVersionByCatalog(catalog,priceVersionName,entity,quoteCustomerNumber)", New Object() {catalog, priceVersionName, entity, quoteCustomerNumber}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

End Class
