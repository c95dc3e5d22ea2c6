' Collects export options and hands them to FOpenQuotes.CreateQQLExport together with the list
' view passed in by the caller. The options are an optional date range, enabled by a checkbox, and
' a count of items per QQE file. The export button checks the options, closes the form and then
' runs the export. ExportCompleted becomes True only when that call returns without error. Load
' sets the count box to a four-digit mask with a default of 1000.
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Public Class FExportQQEFile

    Dim m_quotes As IQuoteCollection = QQContainer.OrderEngine.Quotes
    Private quotesListView As ListView
    Private WithEvents uxQuotesListView As ListView

    ''' <summary>
    ''' Stays False unless the export call returns normally; the caller reads it through
    ''' ExportCompleted after the dialog closes.
    ''' </summary>
    Private _exportCompleted As Boolean

    Public Property ExportCompleted As Boolean
        Get
            Return _exportCompleted
        End Get
        Set(value As Boolean)
            _exportCompleted = value
        End Set
    End Property

    Public Sub New(lstView As ListView)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        quotesListView = lstView
        ' Runs after InitializeComponent so the panel's enabled state matches the checkbox's
        ' designer value.
        LoadControls()

        quoteCountToolTip.SetToolTip(txtQuotesCount,
           "The count represents the number of items to be exported per QQE file.  It needs to be modified only in memory bottleneck scenarios.")
        _exportCompleted = False
    End Sub

    Private Sub LoadControls()
        If chkBoxExport.Checked Then
            pnlDateRange.Enabled = True
        Else
            pnlDateRange.Enabled = False
        End If
    End Sub

    Private Sub chkBoxExport_CheckedChanged(sender As Object, e As EventArgs) Handles chkBoxExport.CheckedChanged
        Dim chkBox As CheckBox = CType(sender, CheckBox)
        If chkBox.Checked Then
            pnlDateRange.Enabled = True
        Else
            pnlDateRange.Enabled = False
        End If
    End Sub

    Private Sub btnExportQuotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                    Handles btnExportQuotes.Click

        On Error GoTo ErrHnd

        Using openQuotesF As New FOpenQuotes()
            If chkBoxExport.Checked Then

                ' Rejects a range whose From date is after its To date, comparing only the date
                ' parts; equal dates pass.
                If FromDate.Value.Date > ToDate.Value.Date Or ToDate.Value.Date < FromDate.Value.Date Then
                    MessageBox.Show("Invalid Date, please enter valid dates.")
                    Return
                End If
            End If

            ' OrElse skips CInt when the text is blank, so only a parsed zero such as "0000"
            ' reaches the second test.
            If ((txtQuotesCount.Text.Trim.Length = 0) OrElse (CInt(txtQuotesCount.Text) = 0)) Then

                MessageBox.Show("Quote Count cannot be zero or empty.")
                Return
            End If

            ' The form closes first, but the export still runs inside the Using block while
            ' openQuotesF is alive.
            Me.Close()
            Dim exportObject As ICatalogManager = openQuotesF.CreateQQLExport(Me.quotesListView, Me.FromDate, Me.ToDate,
                                                                              Me.chkBoxExport.Checked,
                                                                              CInt(Me.txtQuotesCount.Text))
            ' An error in CreateQQLExport jumps to ErrHnd, so this line is skipped and the flag
            ' stays False.
            _exportCompleted = True
        End Using
        Exit Sub

ErrHnd:
        ' When ErrMustStop returns True, Resume re-runs the statement that failed; otherwise the
        ' error is passed to ErrorIn with this context label.
        If ErrMustStop() Then Resume
        ErrorIn("FCreateQQEFile.ExportQuotes.Click(submit)", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    Private Sub FExportQQEFile_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        txtQuotesCount.ResetOnSpace = False
        ' The mask allows one to four digits, so at most 9999 items go into each file.
        txtQuotesCount.Mask = "0000"
        txtQuotesCount.Text = "1000"
    End Sub
End Class
