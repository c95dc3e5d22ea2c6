''' <summary>
''' Each service address comes in a production and _Test pair. Const values are compiled into the
''' assemblies that use them, so changing one means rebuilding those callers too.
''' </summary>
Public NotInheritable Class CommonUrls

    ''' The gateway url for QQ registration
    Public Shared CommercialAgreementURL As String = "https://agreements.vendor.example"
    Public Const QQRegistrationURL As String = "https://ws.vendor.example/sales/QQRegistration"
    ''' The gateway url for QQ registration (For test purposes.)
    Public Const QQRegistrationURL_Test As String = "http://qa-app.vendor.example/consales/QQRegistration"

    ''' The gateway url for custom pricing utility.
    Public Const CUSTOM_PRICING_WEB_SERVICE_URL As String = "https://ws.vendor.example/sales/GetCustomQuote"
    ''' The gateway url for custom pricing utility (for test purposes).
    Public Const CUSTOM_PRICING_WEB_SERVICE_URL_TEST As String = "https://apps-test.vendor.example/atlas/GetCustomQuot"

    ''' The gateway url for the order entry web service.
    Public Const ORDER_ENTRY_WEB_SERVICE_URL As String = "https://ws.vendor.example/etxReader/ReaderServlet"
    ''' The gateway url for the order entry web service (for test purposes).
    Public Const ORDER_ENTRY_WEB_SERVICE_URL_TEST As String = "https://ws.vendor.example/etxReaderTest/ReaderServlet"

    ''' The gateway url for the customer block service.
    Public Const BlockCustomerURL As String = "https://ws.vendor.example/etxReader/GetStopCustData"
    ''' The gateway url for the customer block service (for test purposes).
    Public Const BlockCustomerURL_Test As String = "https://app-test.vendor.example:9445/etxReader/GetStopCustData"

    Public Const LicenseFromPortal As String = "https://ws.vendor.example/consales/QQLicenseOKTA"
    Public Const CustomerInfoFromPortal As String = "https://ws.vendor.example/consales/CustInfoOKTA"


    ''' <summary>
    ''' Shared and writable at runtime, like CommercialAgreementURL.
    ''' </summary>
    Public Shared CommercialProjectURL As String = "https://projects.vendor.example"


End Class
