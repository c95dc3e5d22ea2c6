' Holds one detail line of an operation log: the interface exposes DetailID, LogID and Description
' read-only, while Friend write-only setters let OperationLog fill them when loading rows or
' storing a new log.
Option Strict On
Option Explicit On

Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Friend Class OperationLogDetail : Implements IOperationLogDetail

    Private m_nDetailID As Integer
    Private m_nLogID As Integer
    Private m_sDescription As String

    Private ReadOnly Property IMidevioOperationLogDetail_DetailID() As Integer Implements IOperationLogDetail.DetailID
        Get
            Return m_nDetailID
        End Get
    End Property

    Friend WriteOnly Property DetailID() As Integer
        Set(ByVal Value As Integer)
            m_nDetailID = Value
        End Set
    End Property

    Private ReadOnly Property IMidevioOperationLogDetail_LogID() As Integer Implements IOperationLogDetail.LogID
        Get
            Return m_nLogID
        End Get
    End Property

    Friend WriteOnly Property LogID() As Integer
        Set(ByVal Value As Integer)
            m_nLogID = Value
        End Set
    End Property

    Private ReadOnly Property IMidevioOperationLogDetail_Description() As String Implements IOperationLogDetail.Description
        Get
            Return m_sDescription
        End Get
    End Property

    Friend WriteOnly Property Description() As String
        Set(ByVal Value As String)
            m_sDescription = Value
        End Set
    End Property
    ''' <summary>
    ''' -1 in both IDs means not yet loaded from or stored to the database; OperationLog overwrites
    ''' LogID before inserting.
    ''' </summary>
    Public Sub New()
        m_nLogID = -1
        m_nDetailID = -1
    End Sub

End Class
