' InitializeObject must run before the form loads, because Load uses the customer number, order
' number and catalog ID it stores to choose which status files to fetch. Load goes through the
' catalogs and their entities and calls LoadStatusFile once for each pair of an entity that has a
' status path and a customer number. Each call downloads one XML file and adds the orders that
' match to the orders list, keeping each order's XmlNode in that row's Tag. Selecting a row then
' reads that node's lines into the lines list. m_nsm is rebuilt for each file and shared by
' NodeText and the selection handler.
Imports System.Net
Imports System.Xml
Imports EltaVex.QuickQuote.Interfaces.CatalogManager

''' <summary>
''' Shows the status of the orders that were sent: one row an order, read from the order status
''' file that each catalog entity's host keeps for a customer number (HostOrderStatusPath, a
''' folder or address holding one file a customer number), and the lines of the order selected.
''' </summary>
Friend Class FViewOrderStatus

    ''' <summary>
    ''' Every XPath query binds the prefix e to this namespace URI, so elements of a status file in
    ''' another namespace match nothing.
    ''' </summary>
    Private Const StatusNamespace As String = "http://schemas.eltavex.com/epcorderstatusresponse.xsd"

    Private m_customerNumber As String
    Private m_orderNumber As String
    Private m_catalogId As Guid
    Private m_nsm As XmlNamespaceManager

    ''' <summary>
    ''' An empty customer number takes every customer number of the license; an empty order number
    ''' lists all orders; an empty catalog ID reads every enabled catalog.
    ''' </summary>
    Public Sub InitializeObject(customerNumber As String, orderNumber As String, lineNumber As Integer, catalogId As Guid)
        m_customerNumber = customerNumber
        m_orderNumber = orderNumber
        m_catalogId = catalogId
    End Sub

    Private Sub FViewOrderStatus_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = My.Resources.I18nFViewOrderStatus.OrderStatus
        ' A single given customer number is wrapped in a one-element array, so the loop below
        ' treats both cases alike.
        Dim customerNumbers As String() = If(String.IsNullOrEmpty(m_customerNumber), QQContainer.CatalogManager.License.GetCustomerNumbers(), {m_customerNumber})
        ' When the license gives Nothing or no numbers, the load stops after the message, which
        ' leaves both lists empty and adds no placeholder row.
        If customerNumbers Is Nothing OrElse customerNumbers.Length = 0 Then
            MsgBox(My.Resources.I18nFViewOrderStatus.ThereAreNoCustomerNumbersAvailableForWhichOrderStatusCanBeRetrieved, MsgBoxStyle.Information, Text)
            Return
        End If

        For Each catalog As ICatalog In QQContainer.CatalogManager.Catalogs
            ' A given catalog ID matches that catalog even when it is disabled, while an empty ID
            ' takes every enabled catalog.
            If (m_catalogId = Guid.Empty AndAlso catalog.Enabled) OrElse catalog.CatalogConfig.CatalogID = m_catalogId Then
                For i As Integer = 0 To catalog.Entities.Count - 1
                    Dim entity As IEntity = catalog.Entities(i)
                    ' Entities without a status path are skipped, so two customer numbers and
                    ' three entities with a path make six requests.
                    If Not String.IsNullOrEmpty(entity.HostOrderStatusPath) Then
                        For Each customerNumber In customerNumbers
                            LoadStatusFile(entity, customerNumber)
                        Next
                    End If
                Next
            End If
        Next

        uxOrdersLabel.Text = If(String.IsNullOrEmpty(m_orderNumber), My.Resources.I18nFViewOrderStatus.OrdersShowingAll, My.Resources.I18nFViewOrderStatus.Orders)
        If uxOrdersListView.Items.Count = 0 Then
            uxOrdersListView.Items.Add(My.Resources.I18nFViewOrderStatus.NoOrderInformationFound)
        Else
            ' Selecting the first row raises SelectedIndexChanged, which fills the lines list for
            ' that order.
            uxOrdersListView.Items(0).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Reads one customer's status file from the entity's host and lists its orders.
    ''' </summary>
    Private Sub LoadStatusFile(entity As IEntity, customerNumber As String)
        ' For example, a path of "orders/" and customer 123 give "orders/123.xml", because
        ' trailing slashes of either kind are trimmed first.
        Dim location As String = entity.HostOrderStatusPath.TrimEnd("/"c, "\"c) & "/" & customerNumber & ".xml"
        If Not String.IsNullOrEmpty(entity.HostIP) Then location = "ftp://" & entity.HostIP & "/" & location.TrimStart("/"c)
        Dim document As New XmlDocument
        Try
            Using client As New WebClient
                ' Credentials are set only when a user ID is given.
                If Not String.IsNullOrEmpty(entity.HostUserID) Then client.Credentials = New NetworkCredential(entity.HostUserID, entity.HostPassword)
                document.LoadXml(client.DownloadString(location))
            End Using
        Catch ex As WebException When TypeOf ex.Response Is FtpWebResponse OrElse TypeOf ex.InnerException Is IO.FileNotFoundException
            m_logger.Info(String.Format(My.Resources.I18nFViewOrderStatus.NoOrderStatusIsAvailableForCustomerNumber_0_PleaseCheckAgainLater, customerNumber))
            Return
        Catch ex As Exception
            m_logger.ErrorException(location, ex)
            MsgBox(My.Resources.I18nFViewOrderStatus.AnErrorHasOccurredWhileAttemptingToRetrieveTheOrderStatusFileOther, MsgBoxStyle.Exclamation, Text)
            Return
        End Try

        m_nsm = New XmlNamespaceManager(document.NameTable)
        m_nsm.AddNamespace("e", StatusNamespace)
        Dim statusDate = document.SelectSingleNode("//e:status-date", m_nsm)
        ' Each file with a status date overwrites the title, so the title shows the date from the
        ' last such file loaded.
        If statusDate IsNot Nothing Then Text = String.Format(My.Resources.I18nFViewOrderStatus.OrderStatusAsOf_0_, ConversionFunctions.DateFromIsoDateString(statusDate.InnerText))

        For Each order As XmlNode In document.SelectNodes("//e:orderStatus", m_nsm)
            Dim orderNumber As String = NodeText(order, "e:midevio-order-number")
            ' The order number filter ignores case.
            If String.IsNullOrEmpty(m_orderNumber) OrElse String.Equals(orderNumber, m_orderNumber, StringComparison.OrdinalIgnoreCase) Then
                ' The date column uses load-date when the order has it and request-date otherwise.
                Dim dateNode As String = If(order.SelectSingleNode("e:load-date", m_nsm) Is Nothing, "e:request-date", "e:load-date")
                Dim item = uxOrdersListView.Items.Add(orderNumber)
                item.SubItems.Add(NodeText(order, "e:customer-po"))
                item.SubItems.Add(ConversionFunctions.DateFromIsoDateString(NodeText(order, dateNode)))
                item.SubItems.Add(ConversionFunctions.DateFromIsoDateString(NodeText(order, "e:last-shipment")))
                item.SubItems.Add(YesNo(NodeText(order, "e:shipment-complete")))
                ' The node kept in Tag is what the selection handler reads the lines from.
                item.Tag = order
            End If
        Next
    End Sub

    Private Sub uxOrdersListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxOrdersListView.SelectedIndexChanged
        ' The lines list is cleared first, so a deselection or the placeholder row (no Tag) leaves
        ' it empty.
        uxLinesListView.Items.Clear()
        If uxOrdersListView.SelectedItems.Count = 0 Then Return
        Dim order = TryCast(uxOrdersListView.SelectedItems(0).Tag, XmlNode)
        If order Is Nothing Then Return

        uxLinesLabel.Text = String.Format(My.Resources.I18nFViewOrderStatus.LineItemsFor_0_, uxOrdersListView.SelectedItems(0).Text)
        ' The relative path matches only direct orderLine children of the selected order.
        For Each line As XmlNode In order.SelectNodes("e:orderLine", m_nsm)
            Dim bookCode As String = NodeText(line, "e:bookcode")
            Dim item = uxLinesListView.Items.Add(If(String.IsNullOrEmpty(bookCode), My.Resources.I18nFViewOrderStatus.NoBookcode, bookCode))
            item.SubItems.Add(YesNo(NodeText(line, "e:shipped")))
        Next
    End Sub

    ''' <summary>
    ''' A missing element gives an empty string, so absent fields show as blank cells.
    ''' </summary>
    Private Function NodeText(parent As XmlNode, path As String) As String
        Dim node = parent.SelectSingleNode(path, m_nsm)
        Return If(node Is Nothing, String.Empty, node.InnerText)
    End Function

    Private Shared Function YesNo(value As String) As String
        Dim flag As Boolean
        ' Only text that Boolean.TryParse reads as true, such as "True" in any case, gives Yes;
        ' empty text, "1" or "Y" give No.
        Return If(Boolean.TryParse(value, flag) AndAlso flag, My.Resources.I18nFViewOrderStatus.Yes, My.Resources.I18nFViewOrderStatus.No)
    End Function

    Private Sub uxCloseButton_Click(sender As Object, e As EventArgs) Handles uxCloseButton.Click
        Close()
    End Sub

    Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

End Class
