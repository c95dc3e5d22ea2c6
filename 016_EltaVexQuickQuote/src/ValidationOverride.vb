' Records one validation override: the entity, record type, order and line it concerns, and the
' authorization code, type and user. It also holds the end user and the date, period and time of
' the override. Values are fixed by the constructor and only read afterwards, with no computed
' members or lookups.
Imports EltaVex.QuickQuote.Interfaces.Model

Public Class ValidationOverride
    Implements IValidationOverride

    Private m_entityID As String
    Private m_recordType As String
    Private m_orderNumber As Integer
    Private m_lineNumber As Integer
    ''' <summary>
    ''' Held as an Integer, while the other authorization fields are strings.
    ''' </summary>
    Private m_authorizationCode As Integer
    Private m_authorizedUser As String
    ''' <summary>
    ''' Declared as DateTime while the property returns Date; in Visual Basic these are the same
    ''' type, so no conversion happens.
    ''' </summary>
    Private m_overrideDate As DateTime
    Private m_endUser As String
    Private m_authorizationType As String
    Private m_period As String
    ''' <summary>
    ''' Kept as text, apart from m_overrideDate, which already holds a full DateTime; this class
    ''' does not reconcile the two.
    ''' </summary>
    Private m_authorizationTime As String

    ''' <summary>
    ''' Parameters follow the field order, not the alphabetical order of the properties below. The
    ''' last four are adjacent strings, and orderNumber, lineNumber and authorizationCode are
    ''' adjacent integers, so swapped arguments still compile.
    ''' </summary>
    Public Sub New(ByVal entityID As String,
                    ByVal recordType As String,
                    ByVal orderNumber As Integer,
                    ByVal lineNumber As Integer,
                    ByVal authorizationCode As Integer,
                    ByVal authorizedUser As String,
                    ByVal overrideDate As DateTime,
                    ByVal endUser As String,
                    ByVal authorizationType As String,
                    ByVal period As String,
                    ByVal authorizationTime As String)
        m_entityID = entityID
        m_recordType = recordType
        m_orderNumber = orderNumber
        m_lineNumber = lineNumber
        m_authorizationCode = authorizationCode
        m_authorizedUser = authorizedUser
        m_overrideDate = overrideDate
        m_endUser = endUser
        m_authorizationType = authorizationType
        m_period = period
        m_authorizationTime = authorizationTime
    End Sub

    Public ReadOnly Property AuthorizationCode() As Integer Implements IValidationOverride.AuthorizationCode
        Get
            Return m_authorizationCode
        End Get
    End Property

    Public ReadOnly Property AuthorizationTime() As String Implements IValidationOverride.AuthorizationTime
        Get
            Return m_authorizationTime
        End Get
    End Property

    Public ReadOnly Property AuthorizationType() As String Implements IValidationOverride.AuthorizationType
        Get
            Return m_authorizationType
        End Get
    End Property

    Public ReadOnly Property AuthorizedUser() As String Implements IValidationOverride.AuthorizedUser
        Get
            Return m_authorizedUser
        End Get
    End Property

    Public ReadOnly Property EndUser() As String Implements IValidationOverride.EndUser
        Get
            Return m_endUser
        End Get
    End Property

    Public ReadOnly Property EntityID() As String Implements IValidationOverride.EntityID
        Get
            Return m_entityID
        End Get
    End Property

    Public ReadOnly Property LineNumber() As Integer Implements IValidationOverride.LineNumber
        Get
            Return m_lineNumber
        End Get
    End Property

    Public ReadOnly Property OrderNumber() As Integer Implements IValidationOverride.OrderNumber
        Get
            Return m_orderNumber
        End Get
    End Property

    Public ReadOnly Property OverrideDate() As Date Implements IValidationOverride.OverrideDate
        Get
            Return m_overrideDate
        End Get
    End Property

    Public ReadOnly Property Period() As String Implements IValidationOverride.Period
        Get
            Return m_period
        End Get
    End Property

    Public ReadOnly Property RecordType() As String Implements IValidationOverride.RecordType
        Get
            Return m_recordType
        End Get
    End Property

End Class
