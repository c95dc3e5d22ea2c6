' Resolves the customer number for the current operation from the shared QuickQuote container. In
' order-center mode the license supplies it, with the quote's sold-to end customer as a fallback;
' otherwise the settings supply it. The result is always normalized by RegularizeCustNo.
' GetPriceVersionCustomerNumber builds on this and swaps in the quote's end customer when the
' resolved number is "SALES". Any failure is logged, with the quote number when there is one, and
' then rethrown.
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports NLog

Public Module ConfigurationFunctions
    Private m_logger As Logger = NLog.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Use this function in place of ConfigFunctions.GetCustomerNumber whenever possible
    ''' </summary>
    Public Function GetCustomerNumber() As String
        ' Passing Nothing turns off the quote fallback in order-center mode.
        Return GetCustomerNumber(Nothing)
    End Function

    Public Function GetCustomerNumber(ByVal quote As IQuote) As String

        ' Retrieve the customer number for the current operation.  
        ' OrderCenter mode:
        '       first try and get it from the license
        '       from the quote if CustomerNumber in the license is empty
        ' QuickQuote mode:
        '       get it from the config settings
        Dim customerNumber As String = String.Empty
        Try
            Dim license As ILicense = Nothing
            ' If the container or its catalog manager is missing, license stays Nothing, which
            ' selects the settings branch below.
            If MyQuickQuoteContainerProperty.QQContainer IsNot Nothing AndAlso MyQuickQuoteContainerProperty.QQContainer.CatalogManager IsNot Nothing Then
                license = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.License
            End If

            If license IsNot Nothing AndAlso license.OrderCenterMode Then
                customerNumber = license.CurrentCustomerNumber
                ' The quote is used only when the license gives a null or empty number and a quote
                ' was passed in.
                If String.IsNullOrEmpty(customerNumber) AndAlso quote IsNot Nothing Then
                    customerNumber = quote.SoldTo.EndCustomerID
                End If
            Else
                customerNumber = MyQuickQuoteContainerProperty.QQContainer.Settings.CustNum
            End If

            ' Normalization is applied to the result of every branch.
            customerNumber = StringFunctions.RegularizeCustNo(customerNumber)
        Catch ex As Exception
            If quote Is Nothing Then
                m_logger.ErrorException(String.Empty, ex)
            Else
                m_logger.ErrorException("Quote Number=" + quote.QuoteNumber, ex)
            End If
            ' A bare Throw rethrows the same exception with its original stack trace.
            Throw
        End Try

        Return customerNumber
    End Function

    Public Function GetPriceVersionCustomerNumber(ByVal quote As IQuote) As String
        Dim customerNumber As String = GetCustomerNumber(quote)
        Try
            ' Example: if GetCustomerNumber returns "sales" (compared ignoring case) and the
            ' quote's end customer is "123", the result becomes RegularizeCustNo("123"). In every
            ' other case the first result is kept. GetCustomerNumber runs outside this Try, so its
            ' failures are logged there, not here.
            If String.Equals("SALES", customerNumber, StringComparison.OrdinalIgnoreCase) AndAlso quote IsNot Nothing AndAlso Not String.IsNullOrEmpty(quote.SoldTo.EndCustomerID) Then
                customerNumber = StringFunctions.RegularizeCustNo(quote.SoldTo.EndCustomerID)
            End If
        Catch ex As Exception
            If quote Is Nothing Then
                m_logger.ErrorException(String.Empty, ex)
            Else
                m_logger.ErrorException("Quote Number=" + quote.QuoteNumber, ex)
            End If
            Throw
        End Try
        Return customerNumber
    End Function
End Module
