' Holds a license as an XML document and answers questions about customers, catalogs, discounts,
' price levels, price versions and transfer flags by running XPath queries against it. Load reads
' a file, LoadFromBase64String decodes text, and both hand the result to LoadFromXML. LoadFromXML
' parses the text, chooses single-license or order-center mode, and records the current customer
' number, the last-modified date and the logo flag. It then rebuilds the price-version maps
' through CheckPriceVersions, using the catalogs of the CatalogManager passed to the constructor.
' The readers of those maps see nothing until a load succeeds. Most queries filter on the current
' customer number, so setting CurrentCustomerNumber changes what later calls return.
Imports System.Text
Imports System.Xml
Imports EltaVex.QuickQuote.Core
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

''' <summary>
''' Interface members are declared Private, so outside code reaches them only through ILicense.
''' Besides the public constructor, only LoadEnabled and GetCatalogs are visible within the
''' assembly.
''' </summary>
Friend Class License
    Implements ILicense

#Region "Member Variables"

    ''' <summary>
    ''' Starts empty, so queries made before a load find no nodes, and IsLicenseValid reports False
    ''' because the OuterXml of an empty document is an empty string.
    ''' </summary>
    Private m_domLicense As XmlDocument = New XmlDocument
    ''' <summary>
    ''' When False, Load raises an error and LoadFromXML throws, so nothing replaces the current
    ''' license.
    ''' </summary>
    Private m_loadEnabled As Boolean = True
    ''' <summary>
    ''' LoadFromXML resets this to a fixed default and overwrites it only with a parseable
    ''' discountLastModified attribute. CheckPriceVersions compares it with each catalog's
    ''' DBVersionDate.
    ''' </summary>
    Private m_dateLastModified As Date
    ''' <summary>
    ''' In single-license mode LoadFromXML sets this from the license's titanCustomerNumber. In
    ''' order-center mode only the property setter changes it. The XPath filters of most queries use
    ''' it.
    ''' </summary>
    Private m_currentCustomerNumber As String
    ''' <summary>
    ''' Written by LoadFromXML and again on every read of the OrderCenterMode property.
    ''' </summary>
    Private m_orderCenterMode As Boolean
    ''' <summary>
    ''' StringDictionary keys are case-insensitive. A key whose value is Nothing or empty means the
    ''' license supplied no version for that catalog.
    ''' </summary>
    Private m_priceVersion As Specialized.StringDictionary
    ''' <summary>
    ''' Catalog code to the full comma-split list from the priceVersion element, with the current
    ''' version first. Unlike m_priceVersion, these keys are case-sensitive.
    ''' </summary>
    Private m_priceVersions As Dictionary(Of String, List(Of String))
    ''' <summary>
    ''' Source of the catalogs walked by CheckPriceVersions. When it is Nothing, both price-version
    ''' maps stay empty.
    ''' </summary>
    Private m_catalogManager As CatalogManager
    ''' <summary>
    ''' Changed only when a hideJWLogo element is present, so a later license without that element
    ''' keeps the earlier value.
    ''' </summary>
    Private m_hideJWLogo As Boolean
#End Region  'Member variables

#Region "Constructor"
    ''' <summary>
    ''' Only stores the manager. The price-version maps stay Nothing until LoadFromXML succeeds.
    ''' </summary>
    Public Sub New(catalogManager As CatalogManager)
        m_catalogManager = catalogManager
    End Sub
#End Region

#Region " Properties"

    Private ReadOnly Property DateLastModified As Date Implements ILicense.DateLastModified
        Get
            Return m_dateLastModified
        End Get
    End Property

    ''' <summary>
    ''' Setting this switches which license block the customer-filtered queries read. It does not
    ''' rebuild the price-version maps.
    ''' </summary>
    Private Property CurrentCustomerNumber As String Implements ILicense.CurrentCustomerNumber
        Get
            Return m_currentCustomerNumber
        End Get
        Set(ByVal Value As String)
            m_currentCustomerNumber = Value
        End Set
    End Property

    Private ReadOnly Property HideJWLogo As Boolean Implements ILicense.HideJWLogo
        Get
            Return m_hideJWLogo
        End Get
    End Property

    Private ReadOnly Property OrderCenterMode As Boolean Implements ILicense.OrderCenterMode
        Get
            ' Reads the mode from the document on each call instead of trusting the cached field.
            On Error GoTo ERROR_HANDLER
            Dim nle As XmlNode
            ' "/licenses" matches only when the root element itself is named licenses. A licenses
            ' element nested deeper leaves the mode False.
            nle = m_domLicense.SelectSingleNode("/licenses")
            m_orderCenterMode = Not (nle Is Nothing)
            Return m_orderCenterMode
ERROR_HANDLER:
            If ErrMustStop() Then Resume
            ErrorIn("License.OrderCenterMode", Nothing, 43, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when the map holds a non-empty version for the code. CheckPriceVersions
    ''' stores Nothing when the license date is not later than the catalog's DB date, which yields
    ''' False here.
    ''' </summary>
    Private Function ILicense_PriceVersionWasSetByLicense(catalogCode As String) As Boolean Implements ILicense.PriceVersionWasSetByLicense
        On Error GoTo ERROR_HANDLER
        Dim result As Boolean = False
        If m_priceVersion.ContainsKey(catalogCode) AndAlso Not String.IsNullOrEmpty(m_priceVersion(catalogCode)) Then
            result = True
        End If
        Return result
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.ILicense_PriceVersionWasSetByLicense(isCatalogCode)", catalogCode, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' The query uses m_currentCustomerNumber. The customerNumber argument appears only in the
    ''' error report.
    ''' </summary>
    Private Sub ILicense_UpdateOrderCenterPriceVersionInfo(catalogCode As String, customerNumber As String) Implements ILicense.UpdateOrderCenterPriceVersionInfo
        On Error GoTo ERROR_HANDLER
        Dim PriceVersion = String.Empty
        Dim node As XmlNode
        ' XPath string comparison is case-sensitive, so the document must hold the customer number
        ' in upper case and the catalog code in lower case to match.
        Dim path As String = String.Format("//license[@titanCustomerNumber=""{0}""]//catalog[@catalogCode=""{1}""]//priceVersion", UCase(m_currentCustomerNumber), LCase(catalogCode))
        node = m_domLicense.SelectSingleNode(path)
        ' When no node is found or its text is blank, the existing map entries for the catalog are
        ' left as they were.
        If node IsNot Nothing AndAlso Not String.IsNullOrEmpty(Trim(node.InnerText)) Then
            Dim versions = New List(Of String)
            ' Split on commas without trimming, so "B, A" gives "B" and " A", and "B" becomes the
            ' current version.
            versions.AddRange(Split(node.InnerText, ","))
            ' Dictionary.Add throws on an existing key, so the old entry is removed first to
            ' replace it.
            If (m_priceVersions.ContainsKey(catalogCode)) Then
                m_priceVersions.Remove(catalogCode)
            End If
            m_priceVersions.Add(catalogCode, versions)
            PriceVersion = versions(0)
            ' The same remove-then-add replacement keeps the single-version map in step with the
            ' list.
            If (m_priceVersion.ContainsKey(catalogCode)) Then
                m_priceVersion.Remove(catalogCode)
            End If
            m_priceVersion.Add(catalogCode, PriceVersion)
        End If
        Exit Sub
ERROR_HANDLER:
        ErrorIn("License.ILicense_UpdateOrderCenterPriceVersionInfo(catalogCode,customerNumber)", New Object() {catalogCode, customerNumber}, 43, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Friend Property LoadEnabled() As Boolean
        Set(Value As Boolean)
            m_loadEnabled = Value
        End Set
        Get
            Return m_loadEnabled
        End Get
    End Property

    ''' <summary>
    ''' True only when the catalog's transferToEltaVex attribute is exactly "1". A missing attribute
    ''' comes back as an empty string and gives False.
    ''' </summary>
    Private Function ILicense_CanTransferToEltaVex(catalogCode As String) As Boolean Implements ILicense.CanTransferToEltaVex
        On Error GoTo ERROR_HANDLER
        Return String.Equals(GetCatalogAttribute(catalogCode, "transferToEltaVex"), "1")
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.ILicense_CanTransferToEltaVex(catalogCode)", catalogCode, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Function ILicense_CanTransferToMasterDealer(catalogCode As String) As Boolean Implements ILicense.CanTransferToMasterDealer
        On Error GoTo ERROR_HANDLER
        Return String.Equals(GetCatalogAttribute(catalogCode, "transferToMasterDealer"), "1")
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.ILicense_CanTransferToMasterDealer(catalogCode)", catalogCode, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' The customer number goes into the query unchanged, without case conversion. The result is
    ''' the first description under that license, or an empty string.
    ''' </summary>
    Private Function ILicense_Description(customerNumber As String) As String Implements ILicense.Description
        On Error GoTo ERROR_HANDLER
        Dim path As String = String.Empty
        Dim nle As XmlNode = Nothing
        ILicense_Description = String.Empty
        path = String.Format("//license[@titanCustomerNumber=""{0}""]//description", customerNumber)
        nle = m_domLicense.SelectSingleNode(path)
        If nle IsNot Nothing Then ILicense_Description = nle.InnerText
        Exit Function
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.ILicense_Description(customerNumber)", customerNumber, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Function ILicense_GetCustomerNumbers() As String() Implements ILicense.GetCustomerNumbers
        On Error GoTo ERROR_HANDLER
        Dim nlt As XmlNodeList = Nothing
        ILicense_GetCustomerNumbers = New String() {}
        ' Returns the titanCustomerNumber of each license element in document order. The result is
        ' an empty array, not Nothing, when there are none.
        nlt = m_domLicense.SelectNodes("//license/@titanCustomerNumber")
        If nlt.Count > 0 Then
            ReDim ILicense_GetCustomerNumbers(0 To nlt.Count - 1)
            For i As Integer = 0 To nlt.Count - 1
                ILicense_GetCustomerNumbers(i) = nlt(i).InnerText
            Next i
        End If
        Exit Function
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.ILicense_GetCustomerNumbers()", Nothing, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Reads one of two layouts. It uses pricingGroup elements with name and discount children, or,
    ''' when there are none, pricingGroupDiscount elements with priceCode and discount children. A
    ''' discount of "12.5" becomes 12.5, and non-numeric text such as "n/a" becomes 0.
    ''' </summary>
    Private Function ILicense_GetDiscounts(catalogCode As String) As IDiscount Implements ILicense.GetDiscounts
        On Error GoTo ERROR_HANDLER
        Dim path As String = String.Empty
        Dim nlt As XmlNodeList = Nothing
        Dim pricingGroup As String = String.Empty
        Dim discount As Single = 0
        ILicense_GetDiscounts = New Core.Discount
        Dim pricelevel As Integer = 0
        path = String.Format("//license[@titanCustomerNumber=""{0}""]//catalog[@catalogCode=""{1}""]//pricingGroup", UCase(m_currentCustomerNumber), LCase(catalogCode))
        nlt = m_domLicense.SelectNodes(path)
        ' The pricingGroupDiscount layout is read only when no pricingGroup element exists for
        ' this customer and catalog.
        If nlt.Count = 0 Then
            path = String.Format("//license[@titanCustomerNumber=""{0}""]//catalog[@catalogCode=""{1}""]//pricingGroupDiscount", UCase(m_currentCustomerNumber), LCase(catalogCode))
            nlt = m_domLicense.SelectNodes(path)
            For Each nle As XmlNode In nlt
                Dim nlePricingGroup = nle.SelectSingleNode("priceCode")
                pricingGroup = nlePricingGroup.InnerText
                nlePricingGroup = Nothing
                ' Entries that carry a pricelevel child are skipped here. GetPriceLevel reads them
                ' instead.
                If nle.SelectSingleNode("pricelevel") Is Nothing Then
                    Dim nleDiscount = nle.SelectSingleNode("discount")
                    If IsNumeric(nleDiscount.InnerText) Then
                        discount = CSng(nleDiscount.InnerText)
                    Else
                        discount = 0
                    End If
                    nleDiscount = Nothing
                    CType(ILicense_GetDiscounts, Core.Discount).Add(pricingGroup, discount)
                End If
            Next
        Else
            For Each nle As XmlNode In nlt
                Dim nlePricingGroup = nle.SelectSingleNode("name")
                pricingGroup = nlePricingGroup.InnerText
                nlePricingGroup = Nothing
                Dim nleDiscount = nle.SelectSingleNode("discount")
                If IsNumeric(nleDiscount.InnerText) Then
                    discount = CSng(nleDiscount.InnerText)
                Else
                    discount = 0
                End If
                nleDiscount = Nothing
                CType(ILicense_GetDiscounts, Core.Discount).Add(pricingGroup, discount)
            Next
        End If
        Exit Function
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.ILicense_GetDiscounts(catalogCode)", catalogCode, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Each pricingGroupDiscount with a pricelevel child overwrites the result, so the last one in
    ''' document order wins. Levels 2 then 3 give 3. The result is 0 when none has a pricelevel.
    ''' </summary>
    Private Function ILicense_GetPriceLevel(catalogCode As String) As Integer Implements ILicense.GetPriceLevel
        On Error GoTo ERROR_HANDLER
        Dim path As String = String.Empty
        Dim nlt As XmlNodeList = Nothing
        Dim pricingGroup As String = String.Empty
        Dim pricelevel As Integer = 0
        path = String.Format("//license[@titanCustomerNumber=""{0}""]//catalog[@catalogCode=""{1}""]//pricingGroupDiscount", UCase(m_currentCustomerNumber), LCase(catalogCode))
        nlt = m_domLicense.SelectNodes(path)
        For Each nle As XmlNode In nlt
            If nle.SelectSingleNode("pricelevel") IsNot Nothing Then
                Dim nlePriceLevel = nle.SelectSingleNode("pricelevel")
                If IsNumeric(nlePriceLevel.InnerText) Then
                    ' The numeric text is converted to Integer implicitly, so a fractional value
                    ' is rounded.
                    pricelevel = nlePriceLevel.InnerText
                Else
                    pricelevel = 0
                End If
                nlePriceLevel = Nothing
            End If
        Next
        Return pricelevel
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.ILicense_GetPriceLevel(catalogCode)", catalogCode, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Takes the first entry of the stored list, which is the current version. It returns an empty
    ''' string when the catalog has no list.
    ''' </summary>
    Private Function ILicense_GetPriceVersion(catalogCode As String) As String Implements ILicense.GetPriceVersion
        On Error GoTo ERROR_HANDLER
        Dim versions = ILicense_GetPriceVersions(catalogCode)
        Dim version As String = String.Empty
        If versions IsNot Nothing AndAlso versions.Count > 0 Then version = versions(0)
        Return version
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.ILicense_GetPriceVersion(catalogCode)", catalogCode, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Returns Nothing when the maps were never built or the catalog code has no entry. The key
    ''' lookup is case-sensitive.
    ''' </summary>
    Private Function ILicense_GetPriceVersions(catalogCode As String) As List(Of String) Implements ILicense.GetPriceVersions
        On Error GoTo ERROR_HANDLER
        Dim versions As List(Of String) = Nothing
        If m_priceVersions IsNot Nothing AndAlso m_priceVersions.ContainsKey(catalogCode) Then
            versions = m_priceVersions.Item(catalogCode)
        End If
        Return versions
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.ILicense_GetPriceVersions(catalogCode)", catalogCode, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Tries the current customer first. If that finds nothing, it takes the first license in
    ''' document order that has productLine elements for the catalog, and then collects each id
    ''' attribute. Here the customer number is not upper-cased, unlike GetDiscounts.
    ''' </summary>
    Private Function ILicense_GetProductLines(catalogCode As String) As List(Of String) Implements ILicense.GetProductLines
        On Error GoTo ERROR_HANDLER
        Dim path As String = String.Empty
        Dim nlt As XmlNodeList = Nothing
        Dim pl As List(Of String) = New List(Of String)
        path = String.Format("//license[@titanCustomerNumber=""{0}""]//catalog[@catalogCode=""{1}""]//productLine", m_currentCustomerNumber, LCase(catalogCode))
        nlt = m_domLicense.SelectNodes(path)
        If nlt.Count = 0 Then
            For Each customerNumber As String In ILicense_GetCustomerNumbers()
                path = String.Format("//license[@titanCustomerNumber=""{0}""]//catalog[@catalogCode=""{1}""]//productLine", customerNumber, LCase(catalogCode))
                nlt = m_domLicense.SelectNodes(path)
                ' Works as an If: the loop stops at the first customer whose query returned nodes.
                ' When no customer matches, nlt is left empty.
                Select Case nlt.Count > 0
                    Case True
                        Exit For
                End Select
            Next customerNumber
        End If
        For Each nle As XmlNode In nlt
            For Each nla As XmlNode In nle.Attributes
                If String.Equals(nla.Name, "id", StringComparison.OrdinalIgnoreCase) Then pl.Add(nla.InnerText)
            Next nla
        Next nle
        Return pl
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.ILicense_GetProductLines(catalogCode)", catalogCode, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Catalog codes are compared in three stages: a SALES shortcut, an exclusion by app setting
    ''' for non-SALES callers when the nonUSA setting is on, and finally checks on the customer
    ''' number and on a catalog element under the current customer.
    ''' </summary>
    Private Function ILicense_IsCatalogValid(titanCustomerNumber As String, catalogCode As String) As Boolean Implements ILicense.IsCatalogValid
        On Error GoTo ERROR_HANDLER
        Dim path As String = String.Empty
        If String.Equals("SALES", titanCustomerNumber, StringComparison.OrdinalIgnoreCase) Then
            ' For SALES, any catalogCode found anywhere in the document is accepted, whichever
            ' customer it belongs to. A code not found falls through to the later checks.
            For Each excludedCatalog As String In GetCatalogs()
                If String.Equals(catalogCode, excludedCatalog, StringComparison.OrdinalIgnoreCase) Then
                    Return True
                End If
            Next
        End If

        Dim excludedCatalogs As String = System.Configuration.ConfigurationManager.AppSettings("excludedCatalogs")

        If Not String.Equals("SALES", titanCustomerNumber, StringComparison.OrdinalIgnoreCase) _
        AndAlso MyQuickQuoteContainerProperty.QQContainer.Settings.nonUSA _
        AndAlso ComparisonFunctions.Can_Do(excludedCatalogs, catalogCode) Then
            'This catalog is not available to use in Canada.
            Return False
        End If

        ' The path uses m_currentCustomerNumber, not the titanCustomerNumber argument.
        path = String.Format("//license[@titanCustomerNumber=""{0}""]//catalog[@catalogCode=""{1}""]", m_currentCustomerNumber, LCase(catalogCode))
        ' Select Case False runs the first Case whose expression is False. The result is False if
        ' the customer number is invalid or the catalog node is missing, and True otherwise.
        Select Case False
            Case ILicense_IsCustomerNumberValid(titanCustomerNumber)
                Return False
            Case Not (m_domLicense.SelectSingleNode(path) Is Nothing)
                Return False
            Case Else
                Return True
        End Select
        Exit Function
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.ILicense_IsCatalogValid(titanCustomerNumber,catalogCode)", New Object() {titanCustomerNumber, catalogCode}, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Reads the number to compare from a different place for each mode. Single-license mode uses
    ''' the root license attribute. SALES in order-center mode uses the root licenses attribute.
    ''' Other customers in order-center mode use the license found by an exact XPath match. The
    ''' final comparison ignores case.
    ''' </summary>
    Private Function ILicense_IsCustomerNumberValid(titanCustomerNumber As String) As Boolean Implements ILicense.IsCustomerNumberValid
        On Error GoTo ERROR_HANDLER
        Dim customerNumber As String = String.Empty
        Dim nle As XmlNode = Nothing
        Dim path As String = String.Empty
        If Not OrderCenterMode Then
            nle = m_domLicense.SelectSingleNode("/license/@titanCustomerNumber")
            If nle IsNot Nothing Then customerNumber = nle.InnerText
        ElseIf String.Equals("SALES", titanCustomerNumber, StringComparison.OrdinalIgnoreCase) Then
            nle = m_domLicense.SelectSingleNode("/licenses/@titanCustomerNumber")
            If nle IsNot Nothing Then customerNumber = nle.InnerText
        Else
            path = String.Format("//license[@titanCustomerNumber=""{0}""]", titanCustomerNumber)
            nle = m_domLicense.SelectSingleNode(path)
            ' Takes the first attribute of the matched license, so the result is True only when
            ' that attribute holds the matching number.
            If nle IsNot Nothing Then customerNumber = nle.Attributes(0).InnerText
        End If
        If nle Is Nothing Then
            Return False
        Else
            Return String.Equals(customerNumber, titanCustomerNumber, StringComparison.OrdinalIgnoreCase)
        End If
        Exit Function
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("CLicense.ILicense_IsCustomerNumberValid(titanCustomerNumber)", titanCustomerNumber, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Checks only that a document is loaded, not what it contains.
    ''' </summary>
    Private Function ILicense_IsLicenseValid() As Boolean Implements ILicense.IsLicenseValid
        On Error GoTo ERROR_HANDLER
        Return Not String.IsNullOrEmpty(m_domLicense.OuterXml)
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.ILicense_IsLicenseValid", Nothing, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Returns True for every catalog code and product line.
    ''' </summary>
    Private Function ILicense_IsProductLineValid(catalogCode As String, productLineID As String) As Boolean Implements ILicense.IsProductLineValid
        On Error GoTo ERROR_HANDLER
        Return True
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.ILicense_IsProductLineValid(catalogCode,productLineID)", New Object() {catalogCode, productLineID}, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' An empty path, a missing directory or a missing file gives no text, and the call returns
    ''' False without touching the loaded license.
    ''' </summary>
    Private Function ILicense_Load(licensePath As String) As Boolean Implements ILicense.Load
        On Error GoTo ERROR_HANDLER
        Dim license As String = String.Empty
        ' The check happens before any file access, so a disabled load leaves the file unread.
        If Not m_loadEnabled Then Err.Raise(-2147467263)
        Select Case True
            Case (String.IsNullOrEmpty(licensePath))
                license = String.Empty
            ' GetDirectoryName of a bare name such as "license.xml" is an empty string, and
            ' Directory.Exists("") is False, so a path with no directory part also returns False.
            Case Not (IO.Directory.Exists(IO.Path.GetDirectoryName(licensePath)))
                license = String.Empty
            Case Not (IO.File.Exists(licensePath))
                license = String.Empty
            Case Else
                Dim licenseBytes() As Byte = My.Computer.FileSystem.ReadAllBytes(licensePath)
                Dim sb As New StringBuilder
                ' Each byte becomes one character through Chr, so bytes above 127 are mapped
                ' through the system code page rather than decoded as UTF-8.
                For Each bytecharacter As Byte In licenseBytes
                    sb.Append(Chr(bytecharacter))
                Next
                license = sb.ToString
                sb = Nothing
        End Select
        If Not String.IsNullOrEmpty(license) Then Return ILicense_LoadFromXML(license)
        Return False
        Exit Function
ERROR_HANDLER:
        Select Case Err.Number
            Case -2147024875 'License file is still being created
                Exit Function
            Case Else
                Resume
        End Select
        ErrorIn("License.ILicense_Load(licensePath)", licensePath, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Empty input returns False without loading. Any SystemException, whether from decoding or
    ''' from LoadFromXML, also returns False.
    ''' </summary>
    Private Function ILicense_LoadFromBase64String(base64License As String) As Boolean Implements ILicense.LoadFromBase64String
        Try
            Dim license As String = String.Empty
            If Not String.IsNullOrEmpty(base64License) Then license = Base64.FromBase64ToString(base64License)
            If Not String.IsNullOrEmpty(license) Then
                Return ILicense_LoadFromXML(license)
            Else
                Return False
            End If
        Catch ex As SystemException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Parses the text and then sets the mode, customer number, date and logo flag. The
    ''' price-version maps are rebuilt last because CheckPriceVersions depends on the date read
    ''' here.
    ''' </summary>
    Private Function ILicense_LoadFromXML(xml As String) As Boolean Implements ILicense.LoadFromXML
        On Error GoTo ERROR_HANDLER
        Dim nle As XmlNode = Nothing
        Dim result As Boolean = False
        If Not m_loadEnabled Then Throw New InvalidOperationException("Cannot load license file at this time")
        ' The date is reset before parsing so that a license without a usable discountLastModified
        ' does not keep the previous license's date.
        m_dateLastModified = New DateTime(599266080000000000)
        If Not String.IsNullOrEmpty(xml) Then
            ' Text not starting with "<" is treated as encrypted and passed to
            ' Encryption.EnDeCrypt. Text with leading whitespace, such as " <license>", also takes
            ' this path.
            If Not xml.StartsWith("<") Then
                xml = Encryption.EnDeCrypt(xml, "<license-key>")
            End If
        End If
        ' When parsing fails, the mode, date, logo and price-version updates are all skipped and
        ' False is returned.
        result = XmlFunctions.TryLoadXmlDocumentFromXml(xml, m_domLicense)
        If result Then
            nle = m_domLicense.SelectSingleNode("/licenses")
            ' Without a licenses root the document is a single license. The current customer comes
            ' from the first license element's titanCustomerNumber, whose name is matched ignoring
            ' case.
            If nle Is Nothing Then
                nle = m_domLicense.SelectSingleNode("//license")
                m_orderCenterMode = False
                For Each nla As XmlAttribute In nle.Attributes
                    If String.Equals(nla.Name, "titanCustomerNumber", StringComparison.OrdinalIgnoreCase) Then
                        m_currentCustomerNumber = nla.Value
                        Exit For
                    End If
                Next nla
            Else
                m_orderCenterMode = True
            End If
            ' In order-center mode the first license element anywhere supplies the date and the
            ' logo flag. The current customer number is left as it was.
            If m_orderCenterMode Then
                nle = m_domLicense.SelectSingleNode("//license")
            End If
            ' The loop stops at the first discountLastModified attribute whether or not it parses.
            ' Only an IsDate-valid value replaces the default, and it is converted with the
            ' current culture.
            For Each nla As XmlNode In nle.Attributes
                If String.Equals(nla.Name, "discountLastModified", StringComparison.OrdinalIgnoreCase) Then
                    If IsDate(nla.InnerText) Then
                        m_dateLastModified = nla.InnerText
                        Exit For
                    Else
                        Exit For
                    End If
                End If
            Next nla
            If (Not nle Is Nothing) Then
                Dim hideJWLogoNode As XmlNode = Nothing
                ' Only a hideJWLogo element that is a direct child of the chosen license counts,
                ' and only the exact text "True" sets the flag.
                hideJWLogoNode = nle.SelectSingleNode("hideJWLogo")
                If hideJWLogoNode IsNot Nothing Then
                    m_hideJWLogo = hideJWLogoNode.InnerText.Equals("True")
                End If
            End If
            CheckPriceVersions()
        End If
        Return result
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.ILicense_LoadFromXML(xml)", xml, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' First tries a path relative to the document, which matches only when the root element is a
    ''' license. If that fails, it uses the current customer's license. It returns an empty string
    ''' when neither has a supplier.
    ''' </summary>
    Private Function ILicense_Supplier(catalogCode As String) As String Implements ILicense.Supplier
        On Error GoTo ERROR_HANDLER
        Dim path As String = String.Empty
        Dim nle As XmlNode = Nothing
        Dim free As String = String.Empty
        path = String.Format("license//catalog[@catalogCode=""{0}""]//supplier", LCase(catalogCode))
        nle = m_domLicense.SelectSingleNode(path)
        If nle Is Nothing Then
            path = String.Format("//license[@titanCustomerNumber=""{0}""]//catalog[@catalogCode=""{1}""]//supplier", m_currentCustomerNumber, LCase(catalogCode))
            nle = m_domLicense.SelectSingleNode(path)
        End If
        If Not nle Is Nothing Then
            free = nle.InnerText
        End If
        Return free
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.ILicense_Supplier(catalogCode)", catalogCode, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Function ILicense_ToBase64String() As String Implements ILicense.ToBase64String
        On Error GoTo ERROR_HANDLER
        ' Line breaks are removed so the encoded license fits on one line. LoadFromBase64String
        ' reads it back.
        Return Replace(EltaVex.QuickQuote.Base64.ToBase64(m_domLicense.OuterXml), vbCrLf, "")
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.ILicense_ToBase64String", Nothing, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Function ILicense_GetTransferEntity(catalogCode As String) As String Implements ILicense.GetTransferEntity
        On Error GoTo ERROR_HANDLER
        ' Returns the catalog's ossm-entity attribute, or an empty string when the attribute or
        ' the catalog is missing.
        Return GetCatalogAttribute(catalogCode, "ossm-entity")
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.ILicense_TransferEntity(catalogCode)", catalogCode, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

#End Region  'Properties and Methods

#Region " Friend Methods"

    Friend Function GetCatalogs() As String()
        On Error GoTo ERROR_HANDLER
        Dim nlt As XmlNodeList = Nothing
        GetCatalogs = New String() {}
        ' Collects every catalogCode in the document across all licenses, keeping duplicates. The
        ' result is an empty array when there are none.
        nlt = m_domLicense.SelectNodes("//catalog/@catalogCode")
        If nlt.Count > 0 Then
            ReDim GetCatalogs(0 To nlt.Count - 1)
            For i As Integer = 0 To nlt.Count - 1
                GetCatalogs(i) = nlt(i).InnerText
            Next i
        End If
        Exit Function
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.GetCatalogs()", Nothing, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

#End Region  'Friend methods

#Region "Private Methods"

    ''' <summary>
    ''' Creates new maps on each call, discarding entries added earlier by
    ''' UpdateOrderCenterPriceVersionInfo. Each catalog is keyed by its CompanyEPCID.
    ''' </summary>
    Private Sub CheckPriceVersions()
        On Error GoTo ERROR_HANDLER
        Dim cp As String = String.Empty
        Dim ecp As String = String.Empty
        Dim laf As Date
        Dim ccm As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalogManager
        Dim c As Catalog

        ccm = m_catalogManager

        m_priceVersion = New Specialized.StringDictionary
        m_priceVersions = New Dictionary(Of String, List(Of String))
        ' With no manager or no catalogs, the maps are left empty but not Nothing, so the
        ' price-version readers return their defaults.
        If ccm Is Nothing OrElse ccm.Catalogs.Count <= 0 Then Exit Sub

        For Each c In ccm.Catalogs
            ecp = c.CatalogConfig.CompanyEPCID
            laf = CType(c, ICatalog).DBVersionDate
            cp = Nothing

            ' Looks up a version only when the license is newer than the catalog's database. With
            ' equal dates, Nothing is stored.
            If (Me.DateLastModified > laf) Then
                cp = GetPriceVersion(ecp)
            End If

            ' Adds even when cp is Nothing, which PriceVersionWasSetByLicense reads as no version
            ' set.
            m_priceVersion.Add(ecp, cp)


        Next
        Exit Sub
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.CheckPriceVersions()", Nothing, 43, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' In order-center mode it uses the first license in document order that holds the catalog.
    ''' Otherwise it uses the current customer's license. The attribute name is matched ignoring
    ''' case, and the result is an empty string when the catalog or the attribute is missing.
    ''' </summary>
    Private Function GetCatalogAttribute(catalogCode As String, attributeName As String) As String
        On Error GoTo ERROR_HANDLER
        Dim path As String = String.Empty
        Dim nle As XmlNode = Nothing
        GetCatalogAttribute = String.Empty
        If (OrderCenterMode) Then
            For Each customerNumber As String In ILicense_GetCustomerNumbers()
                path = String.Format("//license[@titanCustomerNumber=""{0}""]//catalog[@catalogCode=""{1}""]", customerNumber, LCase(catalogCode))
                nle = m_domLicense.SelectSingleNode(path)
                If nle IsNot Nothing Then
                    Exit For
                End If
            Next
        Else
            path = String.Format("//license[@titanCustomerNumber=""{0}""]//catalog[@catalogCode=""{1}""]", m_currentCustomerNumber, LCase(catalogCode))
            nle = m_domLicense.SelectSingleNode(path)
        End If

        If nle IsNot Nothing Then
            For Each nla As XmlNode In nle.Attributes
                If String.Equals(nla.Name, attributeName, StringComparison.OrdinalIgnoreCase) Then
                    GetCatalogAttribute = nla.InnerText
                    Exit For
                End If
            Next nla
        End If
        Exit Function
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.GetCatalogAttribute(catalogCode,attributeName)", New Object() {catalogCode, attributeName}, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Uses the same query and split as UpdateOrderCenterPriceVersionInfo but adds without removing
    ''' first. It therefore needs the freshly cleared map that CheckPriceVersions provides.
    ''' </summary>
    Private Function GetPriceVersion(catalogCode As String) As String
        On Error GoTo ERROR_HANDLER
        Dim path As String = String.Empty
        Dim versions As List(Of String)
        Dim nle As XmlNode
        GetPriceVersion = String.Empty
        path = String.Format("//license[@titanCustomerNumber=""{0}""]//catalog[@catalogCode=""{1}""]//priceVersion", UCase(m_currentCustomerNumber), LCase(catalogCode))
        nle = m_domLicense.SelectSingleNode(path)
        'Allowing license file to contain multiple price versions, as long as the latest is listed 1st (split on comma, if needed)
        If nle IsNot Nothing AndAlso Not String.IsNullOrEmpty(Trim(nle.InnerText)) Then
            versions = New List(Of String)
            ' For "B,A" the stored list is "B","A" and the returned current version is "B".
            versions.AddRange(Split(nle.InnerText, ","))
            m_priceVersions.Add(catalogCode, versions)
            GetPriceVersion = versions(0)
        End If
        Exit Function
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("License.GetPriceVersion(catalogCode)", catalogCode, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

#End Region  'Private methods

End Class
