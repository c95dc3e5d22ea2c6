' Holds one line of a mass-change report as display-ready strings plus a nullable include flag,
' optionally tied to the IDetail it came from, which is fixed at construction and exposed
' read-only.
Imports EltaVex.CustomExtensions
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Public NotInheritable Class MassChangeRowData
#Region "Properties"
    ''' <summary>
    ''' Nothing means the line has no include choice, and MassChangeReportBuilder writes an empty
    ''' Include cell for it.
    ''' </summary>
    Public Property IncludeInMassChange As Boolean? = Nothing
    Public Property LineNumber As String = String.Empty
    Public Property Description As String = String.Empty
    Public Property Location As String = String.Empty

    Public Property CurrentValue As String = String.Empty
    Public Property NewValue As String = String.Empty
    Public Property Status As String = String.Empty
    Public Property LineItemID As String = String.Empty

#End Region

    Private m_detail As IDetail = Nothing

    Public Sub New()
        Me.New(Nothing)
    End Sub

    Public Sub New(ByVal detail As IDetail)
        m_detail = detail
    End Sub

    Public ReadOnly Property Detail As IDetail
        Get
            Return m_detail
        End Get
    End Property
End Class
