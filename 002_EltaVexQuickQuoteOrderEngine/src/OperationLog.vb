' Represents one logged operation on a quote, such as an export or import, plus the detail lines
' recorded for it, read and written through the shared g_rDBDriver. Details load lazily: the
' Details property and AddDetail both call LoadDetails on first use, so rows already stored for
' the current LogID are read before new lines join them. StoreNew writes the log row first and
' then each detail stamped with the log's LogID. The constructor's LogID of -1 marks a log with no
' stored row, and Remove skips the database in that case.
Option Strict On
Option Explicit On



Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.ProductInfrastructure
Imports EltaVex.QuickQuote.HuntERR31

Friend Class OperationLog : Implements IOperationLog

#Region "Constant"
    ''' <summary>
    ''' Full operation names accepted by the OpType setter and returned by OpTypeFull; each pairs
    ''' with its first letter as the stored code.
    ''' </summary>
    Private Const StrOpTypeExport As String = "Export"
    Private Const StrOpTypeImport As String = "Import"
    Private Const StrOpTypeDelete As String = "Delete"
    Private Const StrOpTypeConvert As String = "Convert"
    Private Const StrOpTypeArchive As String = "Archive"
#End Region

#Region "Module level variables"

    Private m_iLogID As Integer
    Private m_dLogDate As Date
    Private m_sSalesman As String
    Private m_sQuoteNumber As String
    Private m_sCatalogID As String
    Private m_sOpType As String
    Private m_bSuccess As Boolean
    ''' <summary>
    ''' Nothing until LoadDetails runs; afterwards always an OperationLogDetailCollection, which
    ''' AddDetail relies on when it casts.
    ''' </summary>
    Private m_rDetails As IOperationLogDetailCollection

#End Region

#Region "IMidevioOperationLog Properties"

    Private ReadOnly Property IOperationLog_Details() As IOperationLogDetailCollection Implements IOperationLog.Details
        Get
            If m_rDetails Is Nothing Then IOperationLog_LoadDetails()
            Return m_rDetails
        End Get
    End Property

    Public ReadOnly Property Key() As String Implements IOperationLog.Key
        Get
            ' Prefixes the ID with "#", e.g. LogID 42 gives "#42" and an unsaved log gives "#-1".
            Return String.Format("#{0}", m_iLogID)
        End Get
    End Property

    Private ReadOnly Property IOperationLog_LogID() As Integer Implements IOperationLog.LogID
        Get
            Return m_iLogID
        End Get
    End Property

    Public Property LogID() As Integer
        Get
            Return m_iLogID
        End Get
        Set(ByVal Value As Integer)
            m_iLogID = Value
        End Set
    End Property

    Public Property LogDate() As DateTime Implements IOperationLog.LogDate
        Get
            Return m_dLogDate
        End Get
        Set(ByVal Value As DateTime)
            m_dLogDate = Value
        End Set
    End Property

    Public Property Salesman() As String Implements IOperationLog.Salesman
        Get
            Return m_sSalesman
        End Get
        Set(ByVal Value As String)
            m_sSalesman = Value
        End Set
    End Property

    Public Property QuoteNumber() As String Implements IOperationLog.QuoteNumber
        Get
            Return m_sQuoteNumber
        End Get
        Set(ByVal Value As String)
            m_sQuoteNumber = Value
        End Set
    End Property

    Public Property CatalogID() As String Implements IOperationLog.CatalogID
        Get
            Return m_sCatalogID
        End Get
        Set(ByVal Value As String)
            m_sCatalogID = Value
        End Set
    End Property

    Public Property OpType() As String Implements IOperationLog.OpType
        Get
            Return m_sOpType
        End Get
        Set(ByVal Value As String)
            ' Accepts either the full name or the one-letter code and stores only the letter; e.g.
            ' "Import" and "I" both store "I", while any other value, including Nothing, stores
            ' "U".
            Select Case Value
                Case StrOpTypeExport, "E"
                    m_sOpType = "E"
                Case StrOpTypeImport, "I"
                    m_sOpType = "I"
                Case StrOpTypeDelete, "D"
                    m_sOpType = "D"
                Case StrOpTypeConvert, "C"
                    m_sOpType = "C"
                Case StrOpTypeArchive, "A"
                    m_sOpType = "A"
                Case Else
                    m_sOpType = "U"
            End Select
        End Set
    End Property

    Public ReadOnly Property OpTypeFull() As String Implements IOperationLog.OpTypeFull
        Get
            ' Maps the stored letter back to the full name; "U", or Nothing when OpType was never
            ' set, falls through to "Unknown".
            Select Case m_sOpType
                Case "E"
                    Return StrOpTypeExport
                Case "I"
                    Return StrOpTypeImport
                Case "D"
                    Return StrOpTypeDelete
                Case "C"
                    Return StrOpTypeConvert
                Case "A"
                    Return StrOpTypeArchive
            End Select

            Return "Unknown"
        End Get
    End Property

    Public Property OpSuccessful() As Boolean Implements IOperationLog.OpSuccessful
        Get
            Return m_bSuccess
        End Get
        Set(ByVal Value As Boolean)
            m_bSuccess = Value
        End Set
    End Property

#End Region

#Region "IMidevioOperationLog Methods"

    Private Sub IOperationLog_AddDetail(ByVal isDetail As String) Implements IOperationLog.AddDetail
        On Error GoTo ProcError

        ' Ensures the collection exists and already holds the rows stored for this LogID before
        ' the new line joins them.
        If m_rDetails Is Nothing Then IOperationLog_LoadDetails()

        Dim lcDetail As New OperationLogDetail
        ' The new detail keeps DetailID and LogID at -1; StoreNew assigns the LogID when it writes
        ' it.
        lcDetail.Description = isDetail
        CType(m_rDetails, OperationLogDetailCollection).Add(lcDetail)

        Exit Sub
ProcError:
        ErrorIn("OperationLog.IOperationLog_AddDetail(isDetail)", isDetail)
        If ErrMustStop() Then Stop : Resume
    End Sub

    Private Function IOperationLog_LoadDetails() As Integer Implements IOperationLog.LoadDetails
        On Error GoTo ProcError

        ' A fresh collection is filled and assigned only after reading, so a missing reader still
        ' leaves an empty, non-Nothing collection.
        Dim lcDetails As OperationLogDetailCollection = New OperationLogDetailCollection()
        Using lrRecords As IDataReader = g_rDBDriver.GetLogDetails(m_iLogID)
            If lrRecords IsNot Nothing Then
                Dim lnOrdDetailID As Integer = GetOrdinalFromDataReader(lrRecords, "DetailID")
                Dim lnOrdDesc As Integer = GetOrdinalFromDataReader(lrRecords, "Description")

                Dim lcItem As OperationLogDetail
                While lrRecords.Read
                    lcItem = New OperationLogDetail
                    lcItem.LogID = m_iLogID
                    lcItem.DetailID = GetIntegerFromDataReader(lrRecords, lnOrdDetailID)
                    lcItem.Description = GetStringFromDataReader(lrRecords, lnOrdDesc)
                    lcDetails.Add(lcItem)
                End While
                lrRecords.Close()
            End If
        End Using

        m_rDetails = lcDetails

        ' The row count is the return value; on failure the handler below returns Nothing, which
        ' is 0 for an Integer.
        Return m_rDetails.Count

ProcError:
        ErrorIn("OperationLog.IOperationLog_LoadDetails()")
        If ErrMustStop() Then Stop : Resume
        Return Nothing
    End Function

    Private Sub IOperationLog_StoreNew() Implements IOperationLog.StoreNew
        On Error GoTo ProcError

        ' The log row is written before its details, and each detail takes m_iLogID as it stands
        ' after InsertLog returns.
        g_rDBDriver.InsertLog(Me)

        ' Reading Details here runs LoadDetails if nothing was ever added, so an empty collection
        ' simply skips the loop.
        If IOperationLog_Details.Count <> 0 Then
            Dim lcDtl As OperationLogDetail
            For Each lcDtl In IOperationLog_Details
                lcDtl.LogID = m_iLogID
                g_rDBDriver.InsertLogDetail(lcDtl)
            Next
        End If

        Exit Sub

ProcError:
        ErrorIn("OperationLog.IOperationLog_StoreNew()")
        If ErrMustStop() Then Stop : Resume
    End Sub

    Private Sub IOperationLog_Remove() Implements IOperationLog.Remove
        On Error GoTo ProcError

        ' -1 means the log was never stored, so there is no row to delete.
        If m_iLogID <> -1 Then g_rDBDriver.DeleteLog(m_iLogID)

        Exit Sub
ProcError:
        ErrorIn("OperationLogCollection.IOperationLog_Remove")
        If ErrMustStop() Then Stop : Resume
    End Sub

#End Region

    Public Sub New()
        ' Defaults: salesman "N/A", LogID -1 for not yet stored, and the operation counted as
        ' successful until set otherwise.
        m_sSalesman = "N/A"
        m_iLogID = -1
        m_bSuccess = True
    End Sub
End Class
