''' <summary>
''' Holds one price version row as immutable values exposed through IPriceVersion: customer number,
''' entity, pricing group, version code, description and a start and end date.
''' IsValidForCustomerAndEntityToday tests the row against a customer and entity, treating a stored
''' "*" as a wildcard only in non-exact mode, and rejects a row whose end date has passed. CompareTo
''' orders rows by start date and then by end date, so a collection can sort them in date order.
''' </summary>
Friend Class PriceVersion
    Implements Interfaces.CatalogManager.IPriceVersion
    Implements IComparable(Of PriceVersion)

    Private m_customerNumber As String = String.Empty
    Private m_description As String = String.Empty
    ''' <summary>
    ''' Nothing gives Date.MinValue here, but the constructor assigns every field, so these initial
    ''' values never reach a caller.
    ''' </summary>
    Private m_endDate As Date = Nothing
    Private m_entity As String = String.Empty
    Private m_startDate As Date = Nothing
    Private m_versionCode As String = String.Empty
    Private m_custPricingGrp As String = String.Empty

    Public Sub New(ByVal description As String,
                   ByVal endDate As Date,
                   ByVal startDate As Date,
                   ByVal versionCode As String,
                   ByVal customerNumber As String,
                   ByVal entity As String,
                   ByVal custPricingGrp As String)
        MyBase.New()

        m_customerNumber = customerNumber
        m_description = description
        m_endDate = endDate
        m_startDate = startDate
        m_versionCode = versionCode
        m_entity = entity
        m_custPricingGrp = custPricingGrp
    End Sub

#Region " IPriceVersion Implementation "

    Public ReadOnly Property CustomerNumber() As String _
    Implements Interfaces.CatalogManager.IPriceVersion.CustomerNumber
        Get
            Return m_customerNumber
        End Get
    End Property

    Public ReadOnly Property Description() As String _
    Implements Interfaces.CatalogManager.IPriceVersion.Description
        Get
            Return m_description
        End Get
    End Property

    Public ReadOnly Property EndDate() As Date _
    Implements Interfaces.CatalogManager.IPriceVersion.EndDate
        Get
            Return m_endDate
        End Get
    End Property

    Public ReadOnly Property Entity() As String _
    Implements Interfaces.CatalogManager.IPriceVersion.Entity
        Get
            Return m_entity
        End Get
    End Property

    Public ReadOnly Property StartDate() As Date _
    Implements Interfaces.CatalogManager.IPriceVersion.StartDate
        Get
            Return m_startDate
        End Get
    End Property
    Public ReadOnly Property VersionCode() As String _
    Implements Interfaces.CatalogManager.IPriceVersion.VersionCode
        Get
            Return m_versionCode
        End Get
    End Property
    Public ReadOnly Property CustPricingGrp() As String _
    Implements Interfaces.CatalogManager.IPriceVersion.CustPricingGrp
        Get
            Return m_custPricingGrp
        End Get
    End Property
#End Region

    Public Function IsValidForCustomerAndEntityToday(ByVal entityId As String,
                                                     ByVal customerNumber As String,
                                                     ByVal exactMatch As Boolean) As Boolean
        ' In non-exact mode a stored "*" in customer or entity matches any argument. Otherwise the
        ' values are compared ordinally, ignoring case, so "ab1" matches "AB1".
        If Not exactMatch Then
            If Not (m_customerNumber = "*") AndAlso _
               Not (String.Equals(m_customerNumber, customerNumber, StringComparison.OrdinalIgnoreCase)) Then
                Return False
            End If

            If Not (m_entity = "*") AndAlso _
               Not (String.Equals(m_entity, entityId, StringComparison.OrdinalIgnoreCase)) Then
                Return False
            End If
        Else
            ' Exact mode has no wildcard rule, so a stored "*" matches only when the caller also
            ' passes "*".
            If Not (String.Equals(m_customerNumber, customerNumber, StringComparison.OrdinalIgnoreCase)) Then
                Return False
            End If

            If Not (String.Equals(m_entity, entityId, StringComparison.OrdinalIgnoreCase)) Then
                Return False
            End If
        End If

        ' Today is midnight of the current day and the comparison is strict. So an end date of
        ' today passes and an end date of yesterday fails. Only the end date is checked here.
        If m_endDate < Today Then
            Return False
        End If

        Return True
    End Function

    Public Function CompareTo(ByVal other As PriceVersion) As Integer Implements IComparable(Of PriceVersion).CompareTo
        ' Start date decides first and end date breaks ties. For example, two versions that start
        ' on the same day and end a month apart put the earlier-ending one first in ascending
        ' order.
        Dim retval As Integer = m_startDate.CompareTo(other.m_startDate)
        If retval = 0 Then retval = m_endDate.CompareTo(other.m_endDate)
        Return retval
    End Function
End Class
