' Builds the warranty report, which takes no parameters and whose only data is the warranty table.
' ReportResourceManager.GetImages fills that table from the given prefixes, and the table is then
' bound to the report.
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote

Public Class WarrantyReportBuilder
    Inherits ReportBuilder

    Private Const ReportPathLetter As String = "rptWarranty.rdlc"
    Private Const ReportPathA4 As String = "rptWarrantyA4.rdlc"
    Private Const DataSourceName As String = "ReportsDataset_tblWarranty"
    Private Const DataSourceTableName As String = "tblWarranty"
    Private m_dataSet As New ReportsDataset

    Friend ReadOnly Property ParameterCount() As Integer
        Get
            ' Matches the empty parameter array created in the constructor.
            Return 0
        End Get
    End Property

#Region " Constructors "
    Public Sub New(ByVal PK As System.Drawing.Printing.PaperKind)
        On Error GoTo ErrorHandler

        SetPaperSize(PK)

        m_report.EnableExternalImages = True

        ' A bound of -1 makes a zero-length array.
        ReDim m_params(-1)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("WarrantyReportBuilder.New()", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
#End Region ' Constructors

    Public Overloads Sub InitializeDataSource(ByVal prefixes As List(Of String))
        On Error GoTo ErrorHandler

        m_report.DisplayName = "Warranty Report"

        ' DirectCast needs the table to really be a tblWarrantyDataTable.
        ReportResourceManager.GetImages(prefixes, DirectCast(m_dataSet.Tables(DataSourceTableName), ReportsDataset.tblWarrantyDataTable))

        m_dataSource.Name = DataSourceName
        m_dataSource.Value = m_dataSet.Tables(DataSourceTableName)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("WarrantyReportBuilder.InitializeDataSource()", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' A4 selects the A4 layout; every other paper kind uses Letter.
    ''' </summary>
    Public Overrides Sub SetPaperSize(ByVal PK As System.Drawing.Printing.PaperKind)
        Select Case PK
            Case Printing.PaperKind.A4
                SetReportPath(ReportPathA4)
            Case Else
                SetReportPath(ReportPathLetter)
        End Select
    End Sub

End Class
