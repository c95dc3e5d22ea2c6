' Builds the protection sub report. The constructor picks the letter or A4 layout and gives the
' report no parameters. InitializeDataSource then has ReportResourceManager.GetProtectImages fill
' the protection table from the given prefixes and exposes that table as the data source.
Imports EltaVex.QuickQuote.HuntERR31

Public Class ProtectionReportBuilder
    Inherits ReportBuilder

    Const ReportPathLetter As String = "rptProtection.rdlc"
    Const ReportPathA4 As String = "rptProtectionA4.rdlc"
    Const DataSourceName As String = "ReportsDataset_tblProtection"
    Const DataSourceTableName As String = "tblProtection"

    Dim m_dataSet As New ReportsDataset


    ''' <summary>
    ''' Always 0, matching the empty m_params array the constructor sets up.
    ''' </summary>
    Friend ReadOnly Property ParameterCount() As Integer
        Get
            Return 0
        End Get
    End Property


    Sub New(ByVal PK As Drawing.Printing.PaperKind)
        MyBase.New()
        On Error GoTo errHandler

        'First set the paper size so the proper report gets loaded.
        SetPaperSize(PK)


        m_report.EnableExternalImages = True
        'Initialize the report parameters
        ReDim m_params(-1)


        Return
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ProtectionReportBuilder.New()", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub


    Public Sub InitializeDataSource(prefixes As List(Of String))
        On Error GoTo errHandler

        m_report.DisplayName = "Protection Report"
        ' The table is filled in place in this builder's own ReportsDataset, so the data source
        ' set below points at the rows just written.
        ReportResourceManager.GetProtectImages(prefixes, m_dataSet.Tables(DataSourceTableName))

        m_dataSource.Name = DataSourceName
        m_dataSource.Value = m_dataSet.Tables(DataSourceTableName)

        Return
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ProtectionReportBuilder.InitializeDataSource()", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Overrides Sub SetPaperSize(ByVal PK As System.Drawing.Printing.PaperKind)
        ' Only A4 selects the A4 layout; every other paper kind uses the letter layout.
        If PK = Drawing.Printing.PaperKind.A4 Then
            SetReportPath(ReportPathA4)
        Else
            SetReportPath(ReportPathLetter)
        End If
    End Sub

End Class
